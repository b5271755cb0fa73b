/*
 * Shared static state and helpers for the command-line program: public static fields hold names,
 * flags, default folders, dialog filters and colours, and static methods wrap System.IO path
 * calls, end processes, list folders and files, delete files and check dates. Both process-name
 * killers scan every running process and hand each match to KillProcess, which turns any failure
 * into -1. GetAllFiles extends an array the caller owns, using aCnt as the next write index. The
 * listing and bulk-delete loops call Application.DoEvents, so Windows Forms must be loadable, and
 * pending window messages run between iterations.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace GribCmd
{
    public class clsComParameter
    {
        /*　cmd コマンドでは、Propetiesは使用できない。*/

        public static string gAppName_String = "ZENVALORFileRIS";
        public static string gVersion_String = "Hikari AMEDAS ソフトウェア Ver.2.10";
        public static bool gVersion_Demo = true;
        public static string gProtect_Flag = "NG";
        public static string gDemo_LastDate = "2014/03/03";
        public static string gTyrSirialGrup = "A161";

        public static string gTyrSirialNumber = "";

        //--------------------------------------------------------------------
        /// <summary>
        /// ツールヒントの表示のオン/オフ
        /// </summary>
       public static bool gToolTip_Help = true;
        

        public static int DEF_FILEFOLDER_TYPE = 0;      // ファイル種別
        public static string gAppPath = "";             // ユーザパス
        public static string gStdDir = "";              // 環境フォルダパス



        // フォームの設定
        public static string gOpenDlgTitle = "ファイルを指定してください。";
        /// <summary>
        /// Filter strings use the description|pattern pairs that FileDialog.Filter expects, with
        /// the typed entry first and all files second.
        /// </summary>
        public static string gOpenDlgFormat = "DAT files (*.DAT)|*.dat|All files (*.*)|*.*";
        public static string gOpenDlgFormat1 = "CSV files (*.CSV)|*.csv|All files (*.*)|*.*";

        // ****************************************************************************
        /// 色リスト
        // ****************************************************************************
        public static System.Drawing.Color WHITE_COLOR = System.Drawing.Color.White;
        public static System.Drawing.Color BLACK_COLOR = System.Drawing.Color.Black;
        public static System.Drawing.Color LIGHTGRAY_COLOR = System.Drawing.Color.LightGray;

        public static System.Drawing.Color ORANGE_COLOR = System.Drawing.Color.Orange;
        public static System.Drawing.Color RED_COLOR = System.Drawing.Color.Red;
        public static System.Drawing.Color BLUE_COLOR = System.Drawing.Color.Blue;

        public static System.Drawing.Color CRIMSON_COLOR = System.Drawing.Color.Crimson;
        public static System.Drawing.Color KHAKI_COLOR = System.Drawing.Color.Khaki;

        public static System.Drawing.Color MEDIUMSEAGREEN_COLOR = System.Drawing.Color.MediumSeaGreen;
        public static System.Drawing.Color MEDIUMBLUE_COLOR = System.Drawing.Color.MediumBlue;
        public static System.Drawing.Color DARKBLUE_COLOR = System.Drawing.Color.DarkBlue;
        public static System.Drawing.Color YELLOW_COLOR = System.Drawing.Color.Yellow;
        public static System.Drawing.Color LIME_COLOR = System.Drawing.Color.Lime;
 
        

        //　初期値設定
        public static string DEF_FILE_INI_FILE = "C:\\HIKARI_WORK";
        public static string DEF_INPUT_DIR = "C:\\HIKARI_DATA";
        public static string DEF_INPUT2_DIR = "D:\\HIKARI_DATA";//select folterのpath
        public static string DEF_SAVE_DIR = "D:\\HIKARI_DATA";//select folterのpath

        public static string DEF_FILE_RESERVES_FILE = "C:\\HIKARI_WORK\\AMEDAS_REMOTE\\FILE_RESERVES.CSV";// ファイル予約


        /// <summary>
        /// Built once when the class initialises; Environment.NewLine puts the two parts on
        /// separate lines on any platform.
        /// </summary>
        public static string gAbout_Str = "Hikari AMEDAS ソフトウェア" + System.Environment.NewLine + " ( Hikari AMEDAS )";



       public static string  Get_UserPath()
       {
         // The folder holding the running assembly, not the working directory, so launching from
         // elsewhere still returns the program's own folder.
         string rPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);

           if (!Directory.Exists(rPath))
           {
               Directory.CreateDirectory(rPath);
           }
         
           return rPath;

       }

       /***************************************************************/
       /// <summary>
       /// 拡張子の変更
       /// </summary>
       /// <param name="aPath"></param>
       /// <param name="aName"></param>
       /// <returns></returns>
       public static string Change_Name(string aPath, string aName)
       {
           // ChangeExtension accepts aName with or without a leading dot, so ("a.txt", "csv") and
           // ("a.txt", ".csv") both give "a.csv"; a null aName strips the extension.
           return Path.ChangeExtension(aPath, aName);
       }
       //---------------------------------------
       /// <summary>
       /// ディレクトリ名を取得
       /// </summary>
       /// <param name="aPath"></param>
       /// <returns></returns>
       public static string Get_Directory_Name(string aPath)
       {
           // Returns the part before the last separator; for a root such as "C:\" it returns null,
           // so check the result before combining it.
           return Path.GetDirectoryName(aPath); 
       }
       /***************************************************************/
       /// <summary>
       /// ファイル名の取得
       /// </summary>
       /// <param name="aPath"></param>
       /// <returns></returns>
       public static string Get_File_Name(string aPath)
       {
           return Path.GetFileName(aPath); 
       }
       /***************************************************************/
       /// <summary>
       /// ファイル拡張子の取得
       /// </summary>
       /// <param name="aPath"></param>
       /// <returns></returns>
       public static string Get_File_GetExtension(string aPath)
       {
           // The result includes the dot, as ".csv" for "a.csv", and is empty when the name has no
           // extension.
           return Path.GetExtension(aPath); 
       }
       /***************************************************************/
       /// <summary>
       /// 拡張子なしのファイル名の取得
       /// </summary>
       /// <param name="aPath"></param>
       /// <returns></returns>
       public static string Get_File_Name_Without(string aPath)
       {
           return Path.GetFileNameWithoutExtension(aPath); 
       }
       /***************************************************************/
       /// <summary>
       /// ファイルパスのルート部分の取得
       /// </summary>
       /// <param name="aPath"></param>
       /// <returns></returns>
       public static string Get_Path_Root(string aPath)
       {
           return Path.GetPathRoot(aPath); 
       }
       //--------------------------------------------------------------------------------
       /// <summary>
       /// 機能：プロセス名によるタスク終了（Process.GetProcessesByNameを利用）
       /// 戻り値：Integer /  0OK   / -1失敗
       /// Warn:  同一プロセスがいくつも存在するとき、引数によっては大きな誤動作をやる可能性があるので注意
       /// </summary>
       /// <param name="aProcName"></param>
       /// <returns></returns>
       public static int Kill_ProcessName(string aProcName)
       {

           // Every process whose name equals aProcName, ignoring case and surrounding spaces, is
           // killed in turn. ProcessName has no ".exe", so passing "tool.exe" matches nothing and
           // returns 0. The first failed kill returns -1 at once and later matches are not tried;
           // any exception while listing or comparing also gives -1.
           System.Diagnostics.Process[] myPs;

           try
           {

               //全プロセスの取得

               myPs = System.Diagnostics.Process.GetProcesses();



               foreach (System.Diagnostics.Process myP in myPs)
               {
                   //プロセス名の一致を確認

                   if (myP.ProcessName.ToLower().Trim() == aProcName.ToLower().Trim())
                   {

                       //強制終了

                       if (KillProcess(myP.Id) < 0)
                       {
                           return -1;
                       }

                   }


               }


           }
           catch (Exception)
           {
               return -1;

           }

           return 0;
       }

       //--------------------------------------------------------------------------------
       /// <summary>
       /// 機能：指定プロセスを終了させる
       /// Warn:  プロセス名とプロセスＩＤの両方が一致するプロセスのみ終了
       /// </summary>
       /// <param name="aProcName"></param>
       /// <param name="aId"></param>
       /// <returns></returns>
       public static int Kill_ProcessName_Id(string aProcName, int aId)
       {
           // Same scan as Kill_ProcessName, but a process is killed only when both its name and
           // its Id match. Ids are unique among running processes, so at most one is killed, and a
           // right Id with another name kills nothing yet returns 0.
           System.Diagnostics.Process[] myPs;

           try
           {
               //全プロセスの取得
               myPs = System.Diagnostics.Process.GetProcesses();

               foreach (System.Diagnostics.Process myP in myPs)
               {
                   //プロセス名の一致を確認

                   if (myP.ProcessName.ToLower().Trim() == aProcName.ToLower().Trim() &&
                       myP.Id == aId)
                   {
                       //強制終了
                       if (KillProcess(myP.Id) < 0)
                       {
                           return -1;
                       }
                   }
               }
           }
           catch (Exception)
           {
               return -1;
           }

           return 0;
       }

       //--------------------------------------------------------------------
       /// <summary>
       /// 指定プロセスを終了させる
       /// </summary>
       /// <param name="aProcId"></param>
       /// <returns></returns>
       public static int KillProcess(int aProcId)
       {
           try
           {
               // GetProcessById throws when no process has that Id, and Kill throws when the
               // process has already exited or cannot be ended; both become -1. A 0 means Kill was
               // called, and the process may still be ending.
               System.Diagnostics.Process proc = System.Diagnostics.Process.GetProcessById(aProcId);
               proc.Kill();
           }
           catch (Exception)
           {
               return -1;
           }

           return 0;
       }

       //----------------------------------------------------------------
       /// <summary>
       /// 指定したディレクトリから、すべてのサブディレクトリディレクトリ一覧を取得
       /// </summary>
       /// <param name="folderName"></param>
       /// <param name="subFolders"></param>
       /// <param name="aCnt"></param>
       public static void GetSubfolders(string folderName, ref string[] subFolders, ref int aCnt)
       {
           // 指定したサブディレクトリ一覧を文字列配列で取得す 
           subFolders = Directory.GetDirectories(folderName, "*", System.IO.SearchOption.AllDirectories);

           // サブディレクトリ一覧用のリスト
           System.Collections.Generic.List<string> sblist =
               new System.Collections.Generic.List<string>();

           // サブディレクトリ一覧を1つずつ取得
           for (int i = 0; i < subFolders.Length; i++)
           {
               // リストにサブディレクトリ一覧を
               //       追加
               sblist.Add(subFolders[i]);

               // GetDirectories above lists folders at every depth and throws, uncaught, if
               // folderName is missing. DoEvents lets pending window messages, and so their
               // handlers, run between items.
               System.Windows.Forms.Application.DoEvents();
           }

           // リストを並び替え
           sblist.Sort();

           // 並び替えられたサブディレクトリ一覧を
           //       配列に格納
           for (int i = 0; i < sblist.Count; i++)
           {
               // The list holds exactly the same entries, so each slot of the same array is
               // overwritten in sorted order; List.Sort uses the culture-aware default string
               // comparison.
               subFolders[i] = sblist[i];

               System.Windows.Forms.Application.DoEvents();

           }

           // This is the count of subfolders at all depths; a folder without subfolders gives an
           // empty array and 0.
           aCnt = subFolders.Length;

           // リストをクリア
           sblist.Clear();
           sblist = null;

       }
       /// <summary>
       ///　指定したディレクトリから、すべてのサブディレクトリ内の指定拡張子のファイル一覧を取得
       /// </summary>
       /// <param name="folder"></param>
       /// <param name="searchPattern"></param>
       /// <param name="files"></param>
       /// <param name="aCnt"></param>
       public static void GetAllFiles(string folder, string searchPattern, ref string[] files, ref int aCnt)
       {
           // Stays "*.*" when the pattern carries no known tag, and then every file the pattern
           // returns is accepted.
           string rFileTyp = "*.*";

           // Tags are found only in all-lower or all-upper case and only past the first character,
           // with BIN checked before RAP and RAP before CSV. "*.csv" finds "csv" at index 2 and
           // picks ".CSV"; "CSV*" finds it at 0, so the type stays "*.*"; "*.Csv" matches no tag.
           if ((searchPattern.IndexOf("bin") > 0) || (searchPattern.IndexOf("BIN") > 0))
           {
               rFileTyp = ".BIN";
           }
           else if ((searchPattern.IndexOf("rap") > 0) || (searchPattern.IndexOf("RAP") > 0))
           {
               rFileTyp = ".RAP";
           }
           else if ((searchPattern.IndexOf("csv") > 0) || (searchPattern.IndexOf("CSV") > 0))
           {
               rFileTyp = ".CSV";
           }

           // 指定したフォルダ直下にあるファイルを文字列配列で取得する
           string[] rMyFiles = Directory.GetFiles(folder, searchPattern, System.IO.SearchOption.TopDirectoryOnly);

           // When no file matches the pattern, files and aCnt are returned untouched.
           if (rMyFiles.Length < 1)
               return;

           int rCheck = 0;
           int rCheck1 = 0;
           int rCnt = 0;

           // ファイル一覧を1つずつ取得
           for (int i = 0; i < rMyFiles.Length; i++)
           {
               rCheck = 0;
               // A path passes when the upper- or lower-case type appears anywhere past its first
               // character. "C:\d\a.Csv" fails for ".CSV", while "C:\d\a.csv.bak" passes, as does
               // every file when the folder path itself contains ".csv".
               rCheck1 = rMyFiles[i].IndexOf(rFileTyp);
               if (rCheck1 > 0)
               {
                   rCheck = 1;
               }

               rCheck1 = rMyFiles[i].IndexOf(rFileTyp.ToLower());
               if (rCheck1 > 0)
               {
                   rCheck = 1;
               }


               if (rFileTyp.Trim() == "*.*")
               {
                   rCheck = 1;
               }


               if (rCheck == 1)
               {
                   rCnt++;
               }

               System.Windows.Forms.Application.DoEvents();

           }

           // ファイルリスト
           string[] rFileList = new string[] { "" };
           // The new length is the old count plus this pass's matches; aCnt 2 with 3 matches gives
           // 5 slots, and slots 0 and 1 take the old entries.
           System.Array.Resize(ref rFileList, aCnt + rCnt);

           try
           {

               // The whole of files is copied, not just its first aCnt entries. When files is
               // longer than the new array, the out-of-range write is caught and the copy stops; a
               // null files is caught the same way and nothing is copied.
               for (int j = 0; j < files.Length; j++)
               {
                   rFileList[j] = files[j];

                   System.Windows.Forms.Application.DoEvents();
               }

           }
           catch (Exception)
           {
           }

           // ファイル一覧を1つずつ取得
           for (int i = 0; i < rMyFiles.Length; i++)
           {

               rCheck = 0;
               // This pass must select exactly the files counted above, since each pick writes at
               // rFileList[aCnt]. Both passes read the same rMyFiles with the same test, so the
               // counts agree.
               rCheck1 = rMyFiles[i].IndexOf(rFileTyp);
               if (rCheck1 > 0)
               {
                   rCheck = 1;
               }

               rCheck1 = rMyFiles[i].IndexOf(rFileTyp.ToLower());
               if (rCheck1 > 0)
               {
                   rCheck = 1;
               }


               if (rFileTyp.Trim() == "*.*")
               {
                   rCheck = 1;
               }

               if (rCheck == 1)
               {
                   // Picks fill upward from the caller's old aCnt, so any old entries stored past
                   // aCnt are overwritten; each path is trimmed of surrounding spaces.
                   rFileList[aCnt] = rMyFiles[i].Trim();
                   aCnt = aCnt + 1;
               }

               System.Windows.Forms.Application.DoEvents();

           }

           // Array.Resize assigns a new array of the combined length to the caller's variable, and
           // the loop fills it from rFileList.
           System.Array.Resize(ref files, rFileList.Length);

           for (int i = 0; i < rFileList.Length; i++)
           {
               files[i] = rFileList[i];

               System.Windows.Forms.Application.DoEvents();

           }

           // aCnt ends as the total length. For files {"x"}, aCnt 1 and one match "d\a.CSV", the
           // result is {"x", "d\a.CSV"} with aCnt 2.
           aCnt = files.Length;


       }

       //-------------------------------------------------
       /// <summary>
       /// ファイルの削除
       /// </summary>
       /// <param name="stFilePath"></param>
       public static void Delete_File(string stFilePath)
       {
           FileInfo rFInfo = new FileInfo(stFilePath);
           if (rFInfo.Exists)
           {
               // FileInfo.Delete throws on a read-only file, so that attribute is cleared first;
               // setting Normal also drops other attributes such as Hidden. A missing file is
               // skipped, and other failures reach the caller.
               if ((rFInfo.Attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
               {
                   rFInfo.Attributes = FileAttributes.Normal;
               }
               rFInfo.Delete();
           }
       }
       /// <summary>
       /// 年月日データの正常確認
       /// </summary>
       /// <param name="iYear"></param>
       /// <param name="iMonth"></param>
       /// <param name="iDay"></param>
       /// <returns></returns>
       public static bool IsDate(int iYear, int iMonth, int iDay)
       {
           int iReturnDay = 0;
           DateTime dtmFirstYear = DateTime.MinValue;
           DateTime dtmLastYear = DateTime.MaxValue;
           if (dtmFirstYear.Year <= iYear && iYear <= dtmLastYear.Year)
           {
           }
           else
           {
               return false;
           }

           // 月が 1 ～ 12 以内かチェック
           DateTime dtmFirstMonth = DateTime.MinValue;
           DateTime dtmLastMonth = DateTime.MaxValue;
           // MinValue and MaxValue bound the year to 1 through 9999 and the month to 1 through 12.
           // Both checks must come before DaysInMonth, which throws for either value out of range.
           if (dtmFirstMonth.Month <= iMonth && iMonth <= dtmLastMonth.Month)
           {
           }
           else
           {
               return false;
           }

           // 日付が日の取りうる範囲内か
           iReturnDay = DateTime.DaysInMonth(iYear, iMonth);
           DateTime dtmFirstDay = DateTime.MinValue;
           if (dtmFirstDay.Day <= iDay && iDay <= iReturnDay)
           {
           }
           else
           {
               return false;
           }
           return true;
       }



       //--------------------------------------------------------
       /// <summary>
       /// ファイルの一括消去
       /// </summary>
       /// <param name="aFilePath"></param>
       /// <param name="aFileType"></param>
       /// <returns></returns>
       public static bool Delete_FileAll(string aFilePath, string aFileType)
       {
           // Deletes every file that matches aFileType directly in aFilePath, not in subfolders,
           // after trimming both arguments. No match returns true. Any exception, such as a
           // missing folder or a file that cannot be deleted, returns false, and files already
           // deleted stay deleted.
           try
           {
               //指定フォルダから指定種別のファイルを取得する
               foreach (string p in Directory.GetFiles(aFilePath.Trim(), aFileType.Trim()))
               {
                   //ファイルを削除する
                   File.Delete(p);

                   System.Windows.Forms.Application.DoEvents();
               }
           }
           catch (Exception)
           {
               return false;
           }

           return true;
       }




    }
}
