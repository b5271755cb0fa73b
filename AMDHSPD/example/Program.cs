/*
 * Splits each CSV file found directly in the folder named first on the command line with
 * clsAmdHspd.MAKE_CSVTIMES_FILEs, writing to the second argument or to "out" under that folder,
 * and prints each return code.
 */
using System;
using System.IO;
using AMDHSPD;

namespace AmdHspdExample
{
    // フォルダの CSV ファイルを列ごとの時系列ファイルに分割する例
    // Usage: mono AmdHspdExample.exe <folder> [<output folder>]
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.WriteLine("Usage: AmdHspdExample <folder> [<output folder>]");
                return 1;
            }
            string rFolder = Path.GetFullPath(args[0]);
            string rOutDir = args.Length > 1 ? Path.GetFullPath(args[1]) : Path.Combine(rFolder, "out");

            string[] rFiles = new string[0];
            int rCnt = 0;
            // GetAllFiles starts from an empty array and a zero count; if nothing matches, both
            // stay that way and the loop below is skipped.
            clsComParameter.GetAllFiles(rFolder, "*.CSV", ref rFiles, ref rCnt);
            Console.WriteLine("{0} CSV file(s) in {1}", rCnt, rFolder);

            for (int i = 0; i < rCnt; i++)
            {
                int rRet = clsAmdHspd.MAKE_CSVTIMES_FILEs(rFiles[i], rOutDir, "19601208");
                Console.WriteLine("{0} -> {1} : {2}", rFiles[i], rOutDir, rRet);
            }
            return 0;
        }
    }
}
