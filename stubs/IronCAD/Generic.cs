// Host stand-in additions the generic panel jobs need (partial classes of the scene and application).
namespace IronCAD
{
    public partial class App
    {
        /// <summary>The main window's handle, the owner of the add-ins' dialogs.</summary>
        public long Hwnd => MainFrame.HWND;
    }
}
