// Stand-in for JalsarioMain.JalsarioLic, the maker's licence-file check (outside library, not
// available here). It ALWAYS refuses: there is no valid licence file, whatever the path and input.
// Callers accept a licence only when (returned value - check value) equals a fixed constant
// (90929500 or 20001001); this stand-in returns 0 and sets the check value to 0, so the difference
// is 0 and every check fails.
using System.Runtime.InteropServices;

namespace JalsarioMain
{
    public class JalsarioLic
    {
        /// <summary>Text of the last refusal.</summary>
        public const string RefusalText = "No valid licence file (licence stand-in: always refuses).";

        /// <summary>When False the real library may show its own messages; the stand-in never shows any.</summary>
        public bool SilentMode { get; set; } = true;

        /// <summary>Reason of the last refusal (empty before the first check).</summary>
        public string LastError { get; private set; } = "";

        /// <summary>GARDENIA product licence. Returns 0 and sets <paramref name="check"/> to 0: refused.</summary>
        public long verifyGARDENIALicense(string path, [Optional, DefaultParameterValue("")] string s, ref long check)
        {
            return Refuse(ref check);
        }

        /// <summary>OKE product licence. Returns 0 and sets <paramref name="check"/> to 0: refused.</summary>
        public long verifyOKELicense(string path, [Optional, DefaultParameterValue("")] string s, ref long check)
        {
            return Refuse(ref check);
        }

        /// <summary>ObviVex product licence. Returns 0 and sets <paramref name="check"/> to 0: refused.</summary>
        public long verifyObviVex(string path, [Optional, DefaultParameterValue("")] string s, ref long check)
        {
            return Refuse(ref check);
        }

        private long Refuse(ref long check)
        {
            check = 0;
            LastError = RefusalText;
            return 0;
        }
    }
}
