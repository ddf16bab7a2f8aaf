// Stand-in for the maker's hardware-key (dongle) check SafeLib (outside library, not available here;
// the ZalteRix and OKESafeLib stand-ins are this class under their names). It ALWAYS refuses: no key
// is connected, so no feature is licensed, whatever the path and feature number.
namespace GARDENIASafeLib
{
    public class SafeLib
    {
        /// <summary>path: folder of the key driver files (ignored: there is no key).</summary>
        public SafeLib(string path)
        {
        }

        public bool verifyLicensedFeature(int feature) => false;

        public bool IsKeyNotConnected() => true;

        public string GetReportStatus() => "Hardware key not connected.";
    }
}
