/*
 * Runs as a hidden, one-shot converter. On Load it checks the stored password against the volume
 * serial, reads three lines from cmdrap.txt in the user path, deletes that file, calls the native
 * Read_RAP_File, and then exits the process. The exit code is 1 if the native call returns a
 * negative value or any step throws; otherwise it is 0. If the password does not match, the
 * program runs in demo mode and converts only when Demo_CheckDate accepts the input file name. The
 * working directory is set to the user path during the run and restored before exit.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

using InsLocker;

namespace GribCmd
{
    public partial class frm_main : Form
    {
        // RAPファイル読込（変換）
        [DllImport("RapFileLib2.dll", EntryPoint = "Read_RAP_File")]
        public static extern int Read_RAP_File(string aCommand, string aInFile, string aOutFile, int aHourIndex);

        // 時間インデックス数の取得
        [DllImport("RapFileLib2.dll", EntryPoint = "Get_TimeIndex_Count")]
        public static extern int Get_TimeIndex_Count(string aInFile);

        private clsSirialNumbers SirialNumbers = new clsSirialNumbers();
        private clsCreateIniFile IniFile = new clsCreateIniFile();
        private string pPassword = "000";

        public frm_main()
        {
            InitializeComponent();
        }

        //----------------------------------------------------------------
        /// <summary>
        /// 起動時処理（コマンドファイルを読み込み変換を実行して終了）
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frm_main_Load(object sender, EventArgs e)
        {
            // The handler always ends with Environment.Exit, so the form never reaches normal
            // display.
            this.Visible = false;

            string rOldEnvDir = System.Environment.CurrentDirectory;
            string rOldCurDir = Directory.GetCurrentDirectory();
            int rExitCode = 0;

            try
            {
                Application.DoEvents();

                // シリアルナンバー（ボリュームシリアル）
                string rSerial = InsDriveInfo.GetVolSerialNumber();
                string rSirialNumber = rSerial.Trim();

                int rTryDayCount = 0;
                int rTryExecCount = 0;
                string rSirialGrup = "161";
                string rMsg = "お問い合わせ\u3000ヒカリ" + System.Environment.NewLine + "Mail: ";

                string rUserPath = clsComParameter.Get_UserPath();
                string rProductStr = rUserPath + "\\" + Application.ProductName.Trim() + ".dbf";

                // パスワードキー読込
                IniFile.ReadIniPasswd_Key(ref pPassword);
                Application.DoEvents();

                // A result of 1 means the stored password matches the one TrialMaker derives for
                // this serial and group. Any other result selects demo mode.
                int rRet = SirialNumbers.Sirial_Munbers_Password(rSirialNumber, rSirialGrup, rTryDayCount, rTryExecCount, rMsg, rProductStr, ref pPassword);

                // The shared static flag is set on both branches and is read further down to
                // choose between full and demo conversion.
                clsComParameter.gVersion_Demo = true;
                if (rRet == 1)
                {
                    clsComParameter.gVersion_Demo = false;
                }
                else
                {
                    clsComParameter.gVersion_Demo = true;
                }

                // Both current-directory settings point to the user path, so relative paths in the
                // command file resolve there.
                System.Environment.CurrentDirectory = clsComParameter.Get_UserPath();
                Directory.SetCurrentDirectory(clsComParameter.Get_UserPath());

                string rInFile = null;
                string rOutFile = null;
                string rHourIndex = null;

                // コマンドファイル読込
                string rCmdFile = clsComParameter.Get_UserPath() + "\\cmdrap.txt";
                // The lines are read in order: input file, output file, hour index. A missing
                // third line gives null, which makes int.Parse throw, so the exit code becomes 1.
                using (StreamReader rReader = new StreamReader(rCmdFile, Encoding.Default))
                {
                    rInFile = rReader.ReadLine();
                    rOutFile = rReader.ReadLine();
                    rHourIndex = rReader.ReadLine();
                    rReader.Close();
                }

                Application.DoEvents();

                // The command file is deleted before conversion, so it is used only once even if
                // the conversion fails.
                File.Delete(rCmdFile);

                Application.DoEvents();

                if (!clsComParameter.gVersion_Demo)
                {
                    // The hour index must parse as an int; otherwise the FormatException leads to
                    // exit code 1.
                    if (Read_RAP_File("HIKARI-INC", rInFile, rOutFile, int.Parse(rHourIndex)) < 0) rExitCode = 1;
                }
                else if (Demo_CheckDate(rInFile))
                {
                    // デモ版は日付が制限される
                    if (Read_RAP_File("HIKARI-INC", rInFile, rOutFile, int.Parse(rHourIndex)) < 0) rExitCode = 1;
                }

                Application.DoEvents();
            }
            catch (Exception ex)
            {
                // メッセージ
                string rStrMsg = ex.Message;
                rExitCode = 1;
            }

            // Runs after the catch, so the directories are restored on both success and failure.
            System.Environment.CurrentDirectory = rOldEnvDir;
            Directory.SetCurrentDirectory(rOldCurDir);

            // システム終了
            System.Environment.Exit(rExitCode);
        }

        //----------------------------------------------------------------
        /// <summary>
        /// デモ版で処理できる日付（1月1日）のファイルかを確認
        /// </summary>
        /// <param name="aFilePath"></param>
        /// <returns></returns>
        private bool Demo_CheckDate(string aFilePath)
        {
            // Returns true only when the month and day taken from the file name are both 1. Any
            // parse failure or a name that is too short is caught and gives false.
            bool rRet = false;
            string rMonth = "";
            string rDay = "";

            try
            {
                string rName = clsComParameter.Get_File_Name_Without(aFilePath);
                string rExt = clsComParameter.Get_File_GetExtension(aFilePath);
                rExt = rExt.ToUpper();
                rExt = rExt.Replace(".", "");

                // For ZENVALOR, SW2 and SW3 files, the month is the single character at index 5
                // and the day is the two characters at index 6. For example, "abcde101" gives
                // month "1" and day "01", so the result is true.
                if (rExt.Trim() == "ZENVALOR" || rExt.Trim() == "SW2" || rExt.Trim() == "SW3")
                {
                    // 月は1桁（A:10月, B:11月, C:12月）
                    rMonth = rName.Substring(5, 1);
                    if (rMonth.Trim() == "A")
                    {
                        rMonth = "10";
                    }
                    if (rMonth.Trim() == "B")
                    {
                        rMonth = "11";
                    }
                    if (rMonth.Trim() == "C")
                    {
                        rMonth = "12";
                    }
                    rDay = rName.Substring(6, 2);
                }
                else if (rExt.Trim() == "CSV")
                {
                    // For CSV files the month is at indexes 4–5 and the day at 6–7, so "abcd0101"
                    // is accepted.
                    rMonth = rName.Substring(4, 2);
                    rDay = rName.Substring(6, 2);
                }

                // With any other extension, rMonth stays "" and int.Parse throws, so the result
                // stays false.
                if (int.Parse(rMonth.Trim()) == 1 && int.Parse(rDay.Trim()) == 1)
                {
                    rRet = true;
                }
            }
            catch (Exception ex)
            {
                // メッセージ
                string rStrMsg = ex.Message;
            }

            return rRet;
        }
    }
}
