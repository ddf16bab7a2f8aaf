// Stand-in for ICAOCommon.DialogUtils (maker's helper library, not available here). The add-in
// only creates one (cCurved.SetPanelIShapeProperty) and calls nothing on it.
namespace ICAOCommon
{
    public class DialogUtils
    {
    }
}
