// Stand-in for ZalteRix.SafeLib, the maker's hardware-key check: the same refusing key as GARDENIASafeLib.SafeLib.
namespace ZalteRix
{
    public class SafeLib : GARDENIASafeLib.SafeLib
    {
        public SafeLib(string path) : base(path)
        {
        }
    }
}
