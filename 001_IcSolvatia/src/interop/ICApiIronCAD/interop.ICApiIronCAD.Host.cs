#pragma warning disable 1591

namespace interop.ICApiIronCAD
{
    // Host API types that the add-ins use and the first commit does not declare, written from
    // their callers. The host's GUIDs and DispIds for them are not known here, so these are plain
    // interfaces; the class types (ZArray, ZFrame, ...) are the interfaces a host object offers.

    public interface ZAddinSite
    {
        IZBaseApp Application { get; }

        /// <summary>Makes a ribbon command; the host calls its events.</summary>
        ZCommandHandler CreateCommandHandler(string bstrName, string bstrCaption, string bstrStatusBar,
            string bstrToolTip, object pSmallIcon, object pLargeIcon);
    }

    public interface IZCommandHandler
    {
        bool Enabled { get; set; }
        object ControlDescriptor { get; }
    }

    public interface ZCommandHandler : IZCommandHandler
    {
        event _IZCommandEvents_OnClickEventHandler OnClick;
        event _IZCommandEvents_OnUpdateEventHandler OnUpdate;
        event _IZCommandEvents_OnComboBoxSelectItemEventHandler OnComboBoxSelectItem;
    }

    public enum eZEnvType
    {
        Z_ENV_SCENE = 0,
        Z_ENV_PART = 1,
        Z_ENV_DRAWING = 2,
    }

    public interface IZEnvironmentMgr
    {
        IZEnvironment get_Environment(eZEnvType eType);
    }

    public interface ZEnvironmentMgr : IZEnvironmentMgr { }

    public interface IZEnvironment
    {
        /// <summary>The ribbon group named bstrName in the add-in tab, made when it is not there.</summary>
        IZRibbonBar GetRibbonBar(string bstrName);
    }

    public interface IZRibbonBar
    {
        void AddButton2(object pControlDescriptor, bool vbLargeIcon);
        IZRibbonComboBox AddComboBox(object pControlDescriptor, int nWidth);
    }

    public interface IZArray
    {
        void Count(out int pnCount);
        void Get(int nIndex, out object ppObject);
    }

    public interface ZArray : IZArray { }

    public interface ZCustomPropMgr : IZCustomPropMgr { }

    public interface ZFrame : IZFrame { }

    public interface ZBody : IZBody { }

    public interface ZSelectionMgr : IZSelectionMgr { }
}
#pragma warning restore 1591
