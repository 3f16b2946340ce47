// Stand-in for the SoftwareKey licence-file control LFile (SKCLNET), which cannot be had here. A
// licence check stays in force, so this one always refuses: no licence file is ever opened, Password
// reports failure and no licence variable has a value.
using System.Windows.Forms;

namespace SKCLNET
{
    // The program passes these as numbers (CType(n, ...)); no value needs a name.
    public enum SKGETVARCHAR { }
    public enum SKLFOPENFLAGS { }
    public enum SKLFTYPES { }
    public enum SKSEMTYPES { }

    public class LFile : Control
    {
        // What Password returns: the licence file could not be opened.
        const int LicenceFileNotOpened = -1;

        public int CPAlgorithm { get; set; }
        public string DateFormat { get; set; }
        public bool EZTrial { get; set; }
        public string LFName { get; set; }
        public SKLFOPENFLAGS LFOpenFlags { get; set; }
        public string LFPassword { get; set; }
        public SKLFTYPES LFType { get; set; }
        public string SemPath { get; set; }
        public string SemPrefix { get; set; }
        public SKSEMTYPES SemType { get; set; }
        public int TCRegKey2Seed { get; set; }
        public int TCSeed { get; set; }
        public bool UseEZTrigger { get; set; }
        public bool UseLastUsedTime { get; set; }

        public int Password(string password)
        {
            return LicenceFileNotOpened;
        }

        public string GetVarChar(SKGETVARCHAR variable)
        {
            return "";
        }
    }
}
