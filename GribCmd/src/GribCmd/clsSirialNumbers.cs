/*
 * Builds a TrialMaker from a serial number, a password, a product path, a message and trial
 * limits, and reads the hardware address of a network adapter. Sirial_Munbers shows the TrialMaker
 * dialog and maps its outcome to 1 (password returned), 2, or a process exit.
 * Sirial_Munbers_Password shows no dialog and only compares TrialMaker's Password with the stored
 * password. Both methods remove colons from the serial and set the same 24-byte TripleDESKey
 * before using the object. GetMacAddress asks GetAdaptersAddresses for adapter data, enlarges the
 * buffer once if it is too small, and formats the first adapter's address.
 */
using System;

using System.Runtime.InteropServices;   // レジストリ操作用
using System.Diagnostics;               // プロセス操作用
using System.Collections;               // Hash（連想配列）

using Microsoft.Win32; 
using System.Net.NetworkInformation; 
using InsLocker;




namespace InsLocker
{
    public class clsSirialNumbers
    {
        /// ネットワークに接続しているコンピュータの MACアドレスを取得
        [DllImport("Iphlpapi.dll")]
        public extern static uint GetAdaptersAddresses(uint Family, uint flags,
        IntPtr Reserved, IntPtr PAdaptersAddresses, ref uint pOutBufLen);

        /// <summary>
        /// Managed copy of the start of the native adapter record, filled by
        /// Marshal.PtrToStructure. Sequential layout maps fields by position, so their order and
        /// sizes must match the native record.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        public class IP_Adapter_Addresses
        {
            public uint Length;
            public uint IfIndex;
            public IntPtr Next;
            public IntPtr AdapterName;
            public IntPtr FirstUnicastAddress;
            public IntPtr FirstAnycastAddress;
            public IntPtr FirstMulticastAddress;
            public IntPtr FirstDnsServerAddress;
            public IntPtr DnsSuffix;
            public IntPtr Description;
            public IntPtr FriendlyName;
            /// <summary>
            /// An inline array of 8 bytes. GetMacAddress reads only the first six.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
            public byte[] PhysicalAddress;
            public uint PhysicalAddressLength;
            public uint flags;
            public uint Mtu;
            public uint IfType;
            public uint OperStatus;
            public uint Ipv6IfIndex;
            public uint ZoneIndices;
            public IntPtr FirstPrefix;
        }

        /***************************************************************/
        /// <summary>
        /// 試用シリアルナンバーを求める
        /// </summary>
        /// <param name="aTyrSirialGrup">シリアルナンバーのグループ</param>
        /// <param name="aTryDayCount">試用日数</param>
        /// <param name="aTryExecCount">試用回数</param>
        /// <param name="aMsg">試用時表示メッセージ</param>
        /// <returns></returns>
        public int Sirial_Munbers(string aTyrSirialNumber, string aTyrSirialGrup, int aTryDayCount, int aTryExecCount, string aMsg, string aPrductStr,
            ref string aPasswd)
        {
            int rRet = 0;

            // Removing colons turns "AB:CD" into "ABCD" before it is passed to TrialMaker.
            aTyrSirialNumber= aTyrSirialNumber.Replace(":", "");


            TrialMaker rSir_Mun = new TrialMaker(aTyrSirialNumber, aPasswd, aPrductStr,aMsg, 
                aTryDayCount, aTryExecCount, aTyrSirialGrup);
            byte[] Key = { 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0A, 0x0B, 
                           0x0C, 0x0D, 0x0E, 0x0F, 0x10, 0x11, 0x12, 0x13, 0x14, 0x15, 0x16, 
                           0x17, 0x18};

            // The key must be set after construction and before ShowDialog. 24 bytes is the length
            // of a three-key Triple DES key.
            rSir_Mun.TripleDESKey = Key;

            // TrailMakerのRun関数実行
            // リターンのステータス

            TrialMaker.RunTypes rStatus;
            rStatus = rSir_Mun.ShowDialog();

            if (rStatus == TrialMaker.RunTypes.Run)
            {
                rRet = 1;
                // Only a Run result copies TrialMaker's Password back into the caller's ref
                // argument.
                aPasswd = rSir_Mun.Password;
            }
            else if (rStatus == TrialMaker.RunTypes.JohMemberSiteRun)
            {
                /// デモも終了
                rRet = 0;

            }
            else
            {
                /// プログラムを終了する
                rRet = 2;
            }

            // A value of 0 comes only from JohMemberSiteRun and ends the process with exit code 0,
            // so callers see only 1 or 2.
            if (rRet == 0)
            {
                // システム終了
                System.Environment.Exit(0);
            }



            return rRet;

        }

        //----------------------------------------------------------------
        /// <summary>
        /// シリアルナンバーをパスワードで判定が いるか
        /// </summary>
        /// <param name="aTyrSirialGrup"></param>
        /// <param name="aTryDayCount"></param>
        /// <param name="aTryExecCount"></param>
        /// <param name="aMsg"></param>
        /// <param name="aPrductStr"></param>
        /// <returns></returns>
        public int Sirial_Munbers_Password(string aTyrSirialNumber, string aTyrSirialGrup, int aTryDayCount, int aTryExecCount, string aMsg, string aPrductStr, 
            ref string aPasswd)
        {
            int rRet = 0;

            aTyrSirialNumber = aTyrSirialNumber.Replace(":", "");
      
            TrialMaker rSir_Mun = new TrialMaker(aTyrSirialNumber, aPasswd, aPrductStr, aMsg,  aTryDayCount, aTryExecCount, aTyrSirialGrup);
            byte[] Key = { 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0A, 0x0B, 
                           0x0C, 0x0D, 0x0E, 0x0F, 0x10, 0x11, 0x12, 0x13, 0x14, 0x15, 0x16, 
                           0x17, 0x18};

            rSir_Mun.TripleDESKey = Key;

            // The password is read after the key is set. Both sides are trimmed, so surrounding
            // spaces do not affect the match, which returns 1; a mismatch returns 0.
            string rCode_Str = rSir_Mun.Password;
            string rPasswrod_Str = aPasswd.Trim();

            if (rCode_Str.Trim() == rPasswrod_Str.Trim())
                rRet = 1;
            else
                rRet = 0;

              
            return rRet;

        }

        //-------------------------------------------------------------
        /// <summary>
        /// 物理アドレス取得 
        /// </summary>
        /// <returns>string</returns>
        public string GetMacAddress()
        {
            string macAddr = String.Empty;
            string rTemp = "";


            try
            {
                IntPtr pAdapterAddress;
                pAdapterAddress = default(IntPtr);
                // The first call uses a 100-byte buffer. On 111, ERROR_BUFFER_OVERFLOW, the API
                // writes the required size to outBufLen, and the buffer is reallocated to that
                // size for a second call.
                uint outBufLen = 100;

                pAdapterAddress = Marshal.AllocHGlobal(100);


                uint rRet = GetAdaptersAddresses(0, 0, (IntPtr)0, pAdapterAddress, ref outBufLen);
                
                if (rRet == 111)
                {
                    //領域を開放する
                    Marshal.FreeHGlobal(pAdapterAddress);
                   
                    pAdapterAddress = Marshal.AllocHGlobal((int)outBufLen);

                    rRet = GetAdaptersAddresses(0, 0, (IntPtr)0, pAdapterAddress, ref outBufLen);
                }

                //情報を参照する
                IP_Adapter_Addresses Info = new IP_Adapter_Addresses();
                IntPtr pos = pAdapterAddress;
                // Only the first adapter record is read.
                if (pos != (IntPtr)0)
                {
                    Marshal.PtrToStructure(pos, Info);

                   
                    string AdapterName = Marshal.PtrToStringAnsi(Info.AdapterName);

                    string FriendlyName = Marshal.PtrToStringAuto(Info.FriendlyName);

                    // Writes six bytes as two-digit uppercase hex joined by colons; for example,
                    // bytes 00 1A 2B 3C 4D 5E give "00:1A:2B:3C:4D:5E".
                    for (int ix = 0; ix < 6; ix++)
                    {
                        macAddr += string.Format("{0:X2}", Info.PhysicalAddress[ix]);
                        if (ix < 5)
                        {
                            macAddr += ":";
                        }
                    }

                    pos = Info.Next;
                }
                Marshal.FreeHGlobal(pAdapterAddress);

                rTemp = macAddr;
               

            }
            catch (Exception ex)
            {
                // メッセージ
                string rStrMsg = ex.Message;
                // Any exception makes the method return an empty string.
                rTemp = "";
            }


            return rTemp;

        }






    }
}
