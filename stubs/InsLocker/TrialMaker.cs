// Stand-in for the maker's licence library InsLocker, which can't be had here. It always refuses:
// Password is a fresh random value that no stored password matches, and ShowDialog shows nothing and
// answers Trial. No key, setting or hook makes it answer Run.
using System;

namespace InsLocker
{
    public class TrialMaker
    {
        public enum RunTypes { Run, JohMemberSiteRun, Trial }

        private readonly string password = Guid.NewGuid().ToString("N");

        public TrialMaker(string serial, string password, string product, string message,
            int days, int runs, string group)
        {
        }

        public byte[] TripleDESKey { get; set; }

        public string Password
        {
            get { return password; }
        }

        public RunTypes ShowDialog()
        {
            return RunTypes.Trial;
        }
    }

    public static class InsDriveInfo
    {
        // The volume serial number of the system drive; here one derived from the machine name.
        public static string GetVolSerialNumber()
        {
            return ((uint)Environment.MachineName.GetHashCode()).ToString("X8");
        }
    }
}
