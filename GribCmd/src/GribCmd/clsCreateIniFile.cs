/*
 * Reads and writes one value, PasswdKey in the System section of GribFileLib.ini, in the folder
 * returned by clsComParameter.Get_UserPath, through the Win32 private-profile functions. Both
 * methods return 0 on success. When an exception is caught they return -1 after showing a warning
 * box with code -290 for reading or -291 for writing. The read method returns its value through a
 * ref argument.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Windows;

namespace GribCmd
{
    class clsCreateIniFile
    {

        // INIファイル読込
        [DllImport("kernel32.dll")]
        private static extern uint GetPrivateProfileString(
                string lpApplicationName,
                string lpKeyName,
                string lpDefault,
                System.Text.StringBuilder StringBuilder,
                uint nSize,
                string lpFileName);

        // INIファイル書込み
        [DllImport("kernel32.dll")]
        private static extern uint WritePrivateProfileString(
                string lpApplicationName,
                string lpEntryName,
                string lpEntryString,
                string lpFileName);



        // バッファ長
        const int BUFF_LEN = 256;


        //****************************************************************************
        //INIFILE使用関数
        //****************************************************************************
        /// *** INIFILE使用関数

        ///****************************************************************
        //   内容：検索パス記憶(INIファイル)読込 本体
        //   戻値：0:正常, 0以外エラー
        //   要call：['-290":ファイルリードエラー（パスワードキー取得)]
        ///****************************************************************
        private const string DESEC_SDF = "System";
        private const string DESEC_KEY_PASSWD = "PasswdKey";

        /// <summary>
        /// Both methods join this name to the user path with a backslash, giving the full path of
        /// the INI file.
        /// </summary>
        private const string INIFILE_NAME = "GribFileLib.ini";

        /// <summary>
        /// パスワードキー情報を読み出す
        /// </summary>
        /// <returns></returns>
        public int ReadIniPasswd_Key(ref string aPasswd)
        {
            // バッファ
            System.Text.StringBuilder retSB = null;

            int rRet = 0;

            /// 実行ファイルの場所をiniファイルのルートとする。
            string rNewFilePath = clsComParameter.Get_UserPath();



            // The argument is cleared before the try, so the caller gets "" if reading throws.
            aPasswd = "";

            try
            {
                // INIファイル読み込み
                retSB = new System.Text.StringBuilder(BUFF_LEN);
                // The count returned by the API is ignored. A missing file or key gives the
                // default "", and values longer than the 256-character buffer are cut to fit.
                GetPrivateProfileString(
                        DESEC_SDF,
                        DESEC_KEY_PASSWD, "",
                        retSB,
                        Convert.ToUInt32(retSB.Capacity),
                         rNewFilePath + "\\" + INIFILE_NAME);

                string rStr = retSB.ToString();
                // NUL characters become spaces so that the following Trim removes them together
                // with any surrounding whitespace.
                rStr = rStr.Replace(Convert.ToChar(0), ' ');

                aPasswd = rStr.Trim();

            }
            catch (Exception ex)
            {
                // メッセージ
                string rStrMsg = ex.Message;
                // Only the return code signals the failure; the exception message is kept in a
                // local variable and goes no further.
                rRet = -1;

                System.Windows.Forms.MessageBox.Show("File error '-290':" + System.Environment.NewLine +
                   "It failed in reading .ini file.", "File read error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);

            }

            return rRet;
        }

        // **********************************************************
        // 内容：検索パス記憶(INIファイル)書込
        //     ：
        // 戻値：0:正常, 0以外エラー
        // 要call：['-291":ファイルライトエラー（パスワードキー取得)]
        // **********************************************************
        public int WriteIniPasswd_Key(string aPasswd)
        {
            int rRet = 0;


            /// 実行ファイルの場所をiniファイルのルートとする。
            string rNewFilePath = clsComParameter.Get_UserPath();



            try
            {
                // The value is trimmed before it is stored. The API result is not checked, so only
                // a thrown exception reaches the catch, for example a null aPasswd failing in
                // Trim.
                WritePrivateProfileString(DESEC_SDF, DESEC_KEY_PASSWD,
                                               aPasswd.Trim(),
                                               rNewFilePath + "\\" + INIFILE_NAME);
            }
            catch (Exception ex)
            {
                // メッセージ
                string rStrMsg = ex.Message;
                rRet = -1;

                System.Windows.Forms.MessageBox.Show("File error '-291':" + System.Environment.NewLine +
                  "It failed in writing .ini file.", "File write error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);

            }

            return rRet;





        }
    }

}
