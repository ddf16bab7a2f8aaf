// Stand-in for ZalteRix.SafeLib, the maker's hardware-key (dongle) check (outside library, not
// available here). It ALWAYS refuses: no key is connected, so no feature is licensed, whatever the
// path and feature number. Callers then fall back to the licence file (JalsarioMain.JalsarioLic),
// which refuses too, and show "License not found !".
namespace ZalteRix
{
    public class SafeLib
    {
        /// <summary>Status text reported for the missing key.</summary>
        public const string NotConnectedText = "Hardware key not connected (key stand-in: no key is ever present).";

        private readonly string m_strPath;

        public SafeLib() : this("") { }

        /// <summary>path: folder of the key driver files (ignored: there is no key).</summary>
        public SafeLib(string path)
        {
            m_strPath = path ?? "";
        }

        /// <summary>Folder given to the constructor.</summary>
        public string Path => m_strPath;

        /// <summary>Always False: no key, so no feature is licensed.</summary>
        public bool verifyLicensedFeature(int feature) => false;

        /// <summary>Always True: no hardware key is connected.</summary>
        public bool IsKeyNotConnected() => true;

        /// <summary>Text describing the key state.</summary>
        public string GetReportStatus() => NotConnectedText;
    }
}
