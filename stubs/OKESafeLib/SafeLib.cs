// Stand-in for OKESafeLib.SafeLib, the maker's hardware-key check: the same refusing key as GARDENIASafeLib.SafeLib.
namespace OKESafeLib
{
    public class SafeLib : GARDENIASafeLib.SafeLib
    {
        public SafeLib(string path) : base(path)
        {
        }
    }
}
