/*
 * Provides static helpers for paths, for sorted recursive folder listings and for adding filtered
 * files from one folder to an array the caller owns. The listing and gathering methods return
 * their results through ref parameters and call Application.DoEvents inside their loops, so window
 * messages can run while they work. GetAllFiles expects the caller to pass files and aCnt in step
 * with each other, and it grows both on each call.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Reflection;

namespace AMDHSPD
{
    public class clsComParameter
    {
        #region ## Path / File / Name 取得 #################################

        #region ## Get File Path
        /// <summary>
        /// Gives the folder that holds the running assembly, not the current working directory.
        /// </summary>
        public static string Get_AppPath()
        {
            //アプリケーションのパス
            return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
        }

        /// <summary>
        /// Change file extension name.
        /// </summary>
        /// <param name="aPath"></param>
        /// <param name="aName"></param>
        /// <returns></returns>
        public static string Change_Name(string aPath, string aName)
        {
            // aName is the new extension, for example ("C:\a\b.txt", "csv") gives "C:\a\b.csv".
            return System.IO.Path.ChangeExtension(aPath, aName);
        }

        /// <summary>
        /// "C:\AAA\BBB.txt" -> "C:\AAA"
        /// "C:\AAA" -> "C:\"
        /// </summary>
        /// <param name="aPath"></param>
        /// <returns></returns>
        public static string Get_Directory_Name(string aPath)
        {
            // Get Directory Name.
            return System.IO.Path.GetDirectoryName(aPath);
        }

        /// <summary>
        /// "C:\AAA\BBB.txt" -> "BBB.txt"
        /// "C:\AAA" -> "AAA"
        /// </summary>
        /// <param name="aPath"></param>
        /// <returns></returns>
        public static string Get_File_Name(string aPath)
        {
            // Get File Name.
            return System.IO.Path.GetFileName(aPath);
        }

        /// <summary>
        /// "C:\AAA\BBB.txt" -> "BBB"
        /// </summary>
        /// <param name="aPath"></param>
        /// <returns></returns>
        public static string Get_File_Name_Without(string aPath)
        {
            return System.IO.Path.GetFileNameWithoutExtension(aPath);
        }

        /// <summary>
        /// Get root name
        /// "C:\AAA\BBB.txt" -> "C:\"
        /// </summary>
        /// <param name="aPath"></param>
        /// <returns></returns>
        public static string Get_Path_Root(string aPath)
        {
            // For a relative path such as "AAA\b.txt", GetPathRoot returns an empty string.
            return System.IO.Path.GetPathRoot(aPath);
        }

        #endregion
        #endregion

        #region サブフォルダを再帰的に取得する

        /// <summary>
        /// Finds every subfolder at all depths below folderName, then sorts the full paths. aCnt is
        /// set to the total found, and any earlier contents of subFolders are replaced.
        /// </summary>
        public static void GetSubfolders(string folderName, ref string[] subFolders, ref int aCnt)
        {
            //２つ目の引数でサブディレクトリまで再帰的に探すことができる
            subFolders = System.IO.Directory.GetDirectories(
                folderName, "*", System.IO.SearchOption.AllDirectories);

            System.Collections.Generic.List<string> ws = new System.Collections.Generic.List<string>();

            for (int i = 0; i < subFolders.Length; i++)
            {
                ws.Add(subFolders[i]);
                Application.DoEvents();
            }

            // List<string>.Sort uses the default string comparer, so the order follows the current
            // culture rather than ordinal order.
            ws.Sort();
            for (int i = 0; i < ws.Count; i++)
            {
                subFolders[i] = ws[i];
                Application.DoEvents();
            }

            // The count equals the array length because the sorted list is written back over the
            // same array.
            aCnt = subFolders.Length;

            ws.Clear();
            ws         = null;

            // Code is end.
            return;
        }
        #endregion

        #region # Get all files from search directory
        /// <summary>
        /// Get all files from search directory.
        /// </summary>
        /// <param name="folder"></param>
        /// <param name="searchPattern"></param>
        /// <param name="files"></param>
        /// <param name="aCnt"></param>
        public static void GetAllFiles(string folder, string searchPattern, ref string[] files, ref int aCnt)
        {
            // Chooses the extension that the returned paths must contain. It is checked in the
            // order BIN, RAP, CSV, ZIP, so a pattern such as "*RAP*.bin" gives ".BIN".
            string exname = ".BIN";
            // The tag is found in any case and at any position. A pattern with no tag defaults to
            // ".BIN".
            if (searchPattern.IndexOf("BIN", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                exname = ".BIN";
            }
            else if (searchPattern.IndexOf("RAP", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                exname = ".RAP";
            }
            else if (searchPattern.IndexOf("CSV", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                exname = ".CSV";
            }
            else if (searchPattern.IndexOf("ZIP", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                exname = ".ZIP";
            }

            string[] allFiles = System.IO.Directory.GetFiles(folder, searchPattern, SearchOption.TopDirectoryOnly);
            // If nothing matches, the method returns here, and files and aCnt are left unchanged.
            if (allFiles.Length < 1) return;

            int cfnd = 0;
            int hh = 0;
            int lng = 0;
            for (int i = 0; i < allFiles.Length; i++)
            {
                cfnd = 0;
                // A path counts only if it contains the extension, in any case, past its first
                // character. "x.Csv" is counted.
                hh = allFiles[i].IndexOf(exname, StringComparison.OrdinalIgnoreCase); ;
                // hh > 0 requires the extension to appear after the first character. With a full
                // path from GetFiles, this holds for any path that contains the extension.
                if (hh > 0) cfnd = 1;
                hh = allFiles[i].IndexOf(exname.ToLower()); ;
                if (hh > 0) cfnd = 1;
                if (cfnd == 1) lng++;
                Application.DoEvents();
            }

            string[] wkFiles = new string[] { "" };
            // The working array is sized to the previous count plus the new matches. Example: aCnt
            // = 2 with two matching files gives 4 slots.
            Array.Resize(ref wkFiles, aCnt + lng);

            try
            {
                // Existing entries are copied across. If files is null, or an index goes out of
                // range, the exception is swallowed and the copy stops at that point.
                for (int i = 0; i < files.Length; i++)
                {
                    wkFiles[i] = files[i];
                    Application.DoEvents();
                }
            }
            catch (Exception)
            {
            }

            for (int i = 0; i < allFiles.Length; i++)
            {
                cfnd = 0;
                hh = allFiles[i].IndexOf(exname, StringComparison.OrdinalIgnoreCase); ;
                if (hh > 0) cfnd = 1;
                hh = allFiles[i].IndexOf(exname.ToLower()); ;
                if (hh > 0) cfnd = 1;
                if (cfnd == 1)
                {
                    // New matches are appended starting at the old aCnt, so earlier entries keep
                    // their positions, and the paths are trimmed as they are stored.
                    wkFiles[aCnt] = allFiles[i].Trim();
                    aCnt = aCnt + 1;
                }
                Application.DoEvents();
            }
            // Array.Resize also creates the array when files is null.
            Array.Resize(ref files, wkFiles.Length);
            for (int i = 0; i < wkFiles.Length; i++)
            {
                files[i] = wkFiles[i];
                Application.DoEvents();
            }
            // The final count is the full array length, so it includes any slots that the copy did
            // not fill.
            aCnt = files.Length;

            // Code is end.
            return;
        }
        #endregion

    }

}
