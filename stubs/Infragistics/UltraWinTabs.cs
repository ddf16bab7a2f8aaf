// Stand-in for Infragistics.Win.UltraWinTabs (commercial UI library, not available here).
namespace Infragistics.Win.UltraWinTabs
{
    /// <summary>Where the tab strip is (the first word) and where tabs start (the second).</summary>
    public enum TabOrientation
    {
        Default = 0, TopLeft = 1, TopRight = 2, BottomLeft = 3, BottomRight = 4,
        LeftTop = 5, LeftBottom = 6, RightTop = 7, RightBottom = 8
    }

    public enum TabStyle { Default = 0, Flat = 1, Office2003 = 2, PropertyPage = 3, StateButtons = 4, VisualStudio = 5, Wizard = 6 }
}
