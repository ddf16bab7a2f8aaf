// Host stand-in additions the panel dialog's paths call (IronCAD host, not rebuilt).
namespace IronCAD
{
    public partial class App
    {
        /// <summary>The host's main window handle (the frame's), owner of the add-in dialogs.</summary>
        public int hwnd => (int)MainFrame.HWND;
    }
}
