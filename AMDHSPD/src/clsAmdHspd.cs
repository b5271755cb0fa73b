/*
 * Splits a comma-separated table into one small CSV file per column, then deletes the source once
 * every column has been written. Row 0 gives each column's name and row 1 gives its suffix, and
 * the two are joined into the output file name. Each output row repeats the source row's first two
 * fields and adds that column's value. The three public split methods have identical bodies and
 * share no state: each reads the file, checks a flag, writes the files and then removes the input,
 * returning 0 on success or a negative status code. Two thin path wrappers follow them.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.IO;

namespace AMDHSPD
{
    public static class clsAmdHspd
    {
        #region ## CSV File Control ##
        /// <summary>
        /// CSVファイルの作成
        /// Make a CSV file
        /// </summary>
        /// <param name="aTargetFile"></param>
        /// <param name="aTIMPath"></param>
        /// <param name="aPFlags"></param>

        public static int MAKE_CSVTIMES_FILEs(string aTargetFile, string aTIMPath, string aPFlags)
        {
            // Return codes: 0 means every column file was written and the source was deleted; -1
            // means the flag did not match or the file was empty; -1000 means the split threw;
            // -2000 means the delete threw.
            int rtn = 0;
            int i = 0;
            int j = 0;
            string[] ar = null;

            // The input is decoded as Shift_JIS, but the outputs are written with
            // Encoding.Default, so the two encodings can differ.
            Encoding cdx = Encoding.GetEncoding("shift_jis");
            try
            {
                // Only this exact value, after trimming, lets the split go on, and any other value
                // returns -1 before the file is read. A null aPFlags throws here, and the catch
                // turns that into -1000.
                if (aPFlags.Trim() != "19601208") return (-1);

                #region
                ar = File.ReadAllLines(aTargetFile, cdx);
                if (ar.Length < 1)
                {
                    return (-1);
                }
                #endregion

                #region
                // Rows 0 and 1 are paired by index. A file with only one line makes ar[1] throw,
                // and that is reported as -1000.
                string[] wr1 = ar[0].Split(',');

                string[] wr2 = ar[1].Split(',');

                // (2) make original header csv file.
                string[] wr = null;
                string wt = "";
                string wSuffix = "";

                wt = aTIMPath.Trim();

                if (!Directory.Exists(wt))
                {
                    Directory.CreateDirectory(wt);
                }
                string ws3 = "";
                StringBuilder sb = new StringBuilder();

                i = 0;
                // Each non-blank name in row 0 yields one output file. i is the column index and
                // advances for blank names as well, so it always matches the column position in
                // every row.
                foreach (string wr1i in wr1)
                {
                    // The suffix is read before the blank check. If row 1 has fewer fields than
                    // row 0, this throws, and files already written by earlier columns stay on
                    // disk.
                    wSuffix = wr2[i];
                    if (wr1i.Trim().Equals("") == false)
                    {
                        // Example: name "T1.5" with suffix "m.s" under C:\out gives
                        // C:\out\T1_5xm_s.CSV. Dots become underscores only inside the name and
                        // the suffix, and ".CSV" is then added.
                        ws3 = wt.Trim() + "\\" + wr1i.Replace(".", "_").Trim() + "x" + wSuffix.Replace(".", "_").Trim() + ".CSV";
                        // If a column name contains a path separator, this directory differs from
                        // wt, and that subfolder is created here.
                        if (!Directory.Exists(Path.GetDirectoryName(ws3)))
                        {
                            Directory.CreateDirectory(Path.GetDirectoryName(ws3));
                        }

                        sb = new StringBuilder();
                        // j is a 1-based count of every line visited, including skipped rows.
                        j = 1;
                        //========================================
                        foreach (string str in ar)
                        {
                            // The scan stops at the first empty or whitespace-only line, and all
                            // later lines are ignored for this column.
                            if (str.Trim() == "") break;        // End of data.
                            wr = str.Split(',');
                            // Rows with a blank first field are left out but are still counted in
                            // j.
                            if (wr[0].Trim().Equals("") == false)
                            {
                                // j is below ar.Length on every line except the last one in the
                                // file. Example: with 4 lines, j reaches 4 only on ar[3], which is
                                // appended without a line break.
                                if (j < (ar.Length))
                                {
                                    // The name row and the suffix row go through this loop too, so
                                    // they appear as the first output rows. For column 0 or 1, the
                                    // value duplicates a field already written. A row with fewer
                                    // than i+1 fields throws, and the result is -1000.
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i] + Environment.NewLine);
                                }
                                else
                                {
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i]);
                                }
                            }
                            j = j + 1;
                        }       // End foreach
                        //=======================================
                        using (System.IO.StreamWriter wSw = new System.IO.StreamWriter(ws3.Trim(), true, Encoding.Default))
                        {
                            wSw.WriteLine(sb.ToString());
                            wSw.Close();
                            wSw.Dispose();
                        }
                    }
                    i = i + 1;
                }       // End foreach
                #endregion
            }
            catch (Exception)
            {
                // Any exception in the split, whether from I/O or a short row, ends up here as
                // -1000, and the output files written so far are left as they are.
                rtn = -1000;
            }
            #region
            try
            {
                // Deletion runs only after a whole split. A -1000 failure above keeps the source,
                // and the early -1 returns skip this step.
                j = 0;
                if (rtn == 0 && aTargetFile.Length > 0)
                {
                    if (System.IO.File.Exists(aTargetFile))
                    {
                        j = 1;
                    }
                }

                if (j > 0)
                {
                    System.IO.File.Delete(aTargetFile);
                    // DoEvents lets pending window messages run after the delete.
                    System.Windows.Forms.Application.DoEvents();
                }
            }
            catch (Exception)
            {
                // A failed delete keeps all the written column files and reports -2000.
                rtn = -2000;
            }
            #endregion

            return (rtn);
        }

        /// <summary>
        /// Same flag check, split, output naming, append writing and delete-on-success as
        /// MAKE_CSVTIMES_FILEs, with the same return codes.
        /// </summary>
        public static int MAKE_CSVTIMES_FILEs_IDO(string aTargetFile, string aTIMPath, string aPFlags)
        {
            int rtn = 0;
            int i = 0;
            int j = 0;
            string[] ar = null;

            Encoding cdx = Encoding.GetEncoding("shift_jis");
            try
            {
                if (aPFlags.Trim() != "19601208") return (-1);
                #region
                ar = File.ReadAllLines(aTargetFile, cdx);
                if (ar.Length < 1)
                {
                    return (-1);
                }
                #endregion

                #region
                string[] wr1 = ar[0].Split(',');

                string[] wr2 = ar[1].Split(',');

                // (2) make original header csv file.
                string[] wr = null;
                string wt = "";
                string wSuffix = "";

                wt = aTIMPath.Trim();

                if (!Directory.Exists(wt))
                {
                    Directory.CreateDirectory(wt);
                }
                string ws3 = "";
                StringBuilder sb = new StringBuilder();

                i = 0;
                foreach (string wr1i in wr1)
                {
                    wSuffix = wr2[i];
                    if (wr1i.Trim().Equals("") == false)
                    {
                        ws3 = wt.Trim() + "\\" + wr1i.Replace(".", "_").Trim() + "x" + wSuffix.Replace(".", "_").Trim() + ".CSV";
                        if (!Directory.Exists(Path.GetDirectoryName(ws3)))
                        {
                            Directory.CreateDirectory(Path.GetDirectoryName(ws3));
                        }

                        sb = new StringBuilder();
                        j = 1;
                        //========================================
                        foreach (string str in ar)
                        {
                            if (str.Trim() == "") break;        // End of data.
                            wr = str.Split(',');
                            if (wr[0].Trim().Equals("") == false)
                            {
                                if (j < (ar.Length))
                                {
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i] + Environment.NewLine);
                                }
                                else
                                {
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i]);
                                }
                            }
                            j = j + 1;
                        }       // End foreach

                        using (System.IO.StreamWriter wSw = new System.IO.StreamWriter(ws3.Trim(), true, Encoding.Default))
                        {
                            wSw.WriteLine(sb.ToString());
                            wSw.Close();
                            wSw.Dispose();
                        }
                    }
                    i = i + 1;
                }       // End foreach
                #endregion
            }
            catch (Exception)
            {
                // Failures anywhere in the split map to -1000, as in the first method.
                rtn = -1000;
            }
            #region
            // The source is deleted only after a whole split. A -1000 failure and the early -1
            // returns keep it.
            try
            {
                j = 0;
                if (rtn == 0 && aTargetFile.Length > 0)
                {
                    if (System.IO.File.Exists(aTargetFile))
                    {
                        j = 1;
                    }
                }

                if (j > 0)
                {
                    System.IO.File.Delete(aTargetFile);
                    System.Windows.Forms.Application.DoEvents();
                }
            }
            catch (Exception)
            {
                rtn = -2000;
            }
            #endregion

            return (rtn);
        }

        /// <summary>
        /// Identical in behaviour to the two methods above. Only the method name differs.
        /// </summary>
        public static int MAKE_CSVTIMES_FILEs_KEIDO(string aTargetFile, string aTIMPath, string aPFlags)
        {
            int rtn = 0;
            int i = 0;
            int j = 0;
            string[] ar = null;

            Encoding cdx = Encoding.GetEncoding("shift_jis");
            try
            {
                if (aPFlags.Trim() != "19601208") return (-1);

                #region
                ar = File.ReadAllLines(aTargetFile, cdx);
                if (ar.Length < 1)
                {
                    return (-1);
                }
                #endregion

                #region
                string[] wr1 = ar[0].Split(',');

                string[] wr2 = ar[1].Split(',');

                // (2) make original header csv file.
                string[] wr = null;
                string wt = "";
                string wSuffix = "";

                wt = aTIMPath.Trim();

                if (!Directory.Exists(wt))
                {
                    Directory.CreateDirectory(wt);
                }
                string ws3 = "";
                StringBuilder sb = new StringBuilder();

                i = 0;
                foreach (string wr1i in wr1)
                {
                    wSuffix = wr2[i];
                    if (wr1i.Trim().Equals("") == false)
                    {
                        ws3 = wt.Trim() + "\\" + wr1i.Replace(".", "_").Trim() + "x" + wSuffix.Replace(".", "_").Trim() + ".CSV";
                        if (!Directory.Exists(Path.GetDirectoryName(ws3)))
                        {
                            Directory.CreateDirectory(Path.GetDirectoryName(ws3));
                        }

                        sb = new StringBuilder();
                        j = 1;
                        //========================================
                        foreach (string str in ar)
                        {
                            if (str.Trim() == "") break;        // End of data.
                            wr = str.Split(',');
                            if (wr[0].Trim().Equals("") == false)
                            {
                                if (j < (ar.Length))
                                {
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i] + Environment.NewLine);
                                }
                                else
                                {
                                    sb.Append(wr[0].Trim() + "," + wr[1] + "," + wr[i]);
                                }
                            }
                            j = j + 1;
                        }       // End foreach

                        using (System.IO.StreamWriter wSw = new System.IO.StreamWriter(ws3.Trim(), true, Encoding.Default))
                        {
                            wSw.WriteLine(sb.ToString());
                            wSw.Close();
                            wSw.Dispose();
                        }
                    }
                    i = i + 1;
                }       // End foreach
                #endregion
            }
            catch (Exception)
            {
                // Failures anywhere in the split map to -1000, as in the first method.
                rtn = -1000;
            }
            #region
            // The source is deleted only after a whole split. A -1000 failure and the early -1
            // returns keep it.
            try
            {
                j = 0;
                if (rtn == 0 && aTargetFile.Length > 0)
                {
                    if (System.IO.File.Exists(aTargetFile))
                    {
                        j = 1;
                    }
                }

                if (j > 0)
                {
                    System.IO.File.Delete(aTargetFile);
                    System.Windows.Forms.Application.DoEvents();
                }
            }
            catch (Exception)
            {
                rtn = -2000;
            }
            #endregion

            return (rtn);
        }
        #endregion

        #region ## Get #################################################################
        /// <summary>
        /// Returns the last path segment without its extension, for example "C:\AAA\BBB.txt" gives
        /// "BBB".
        /// </summary>
        public static string Get_File_Name_Without(string aPath)
        {
            return System.IO.Path.GetFileNameWithoutExtension(aPath);
        }

        /// <summary>
        /// Returns the parent directory, for example "C:\AAA\BBB.txt" gives "C:\AAA".
        /// </summary>
        public static string Get_Directory_Name(string aPath)
        {
            return System.IO.Path.GetDirectoryName(aPath);
        }
        #endregion

    }
}
