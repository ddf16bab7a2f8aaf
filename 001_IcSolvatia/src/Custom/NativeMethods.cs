using System;
using System.Drawing;

namespace IcSolvatia.Custom
{
    public static class NativeMethods
    {
        /// <summary>
        /// The GetDesktopWindow function returns a handle to the desktop window. The desktop window covers
        /// the entire screen. The desktop window is the area on top of which other windows are painted.
        /// </summary>
        /// <returns>The return value is a handle to the desktop window.</returns>
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        public static extern IntPtr GetDesktopWindow();

        #region Win32 API Declarations

        [System.Runtime.InteropServices.DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Unicode, SetLastError = true)]
        public static extern int MessageBox(IntPtr hwnd, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] String text, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] String title, uint type);

        #endregion

        #region "Member Classes"

        /// <summary>
        /// Derives from AxHost only to reach its protected static GetIPictureDispFromPicture; the
        /// empty CLSID means it is never used as a real control.
        /// </summary>
        public class ConvertImage : System.Windows.Forms.AxHost
        {
            public ConvertImage() : base(String.Empty)
            {
            }

            /// <summary>
            /// Converts a managed Image into the COM picture type the host expects for button
            /// images.
            /// </summary>
            public static stdole.IPictureDisp ImageToPictureDisp(Image image)
            {
                return (stdole.IPictureDisp)System.Windows.Forms.AxHost.GetIPictureDispFromPicture(image);
            }
        }

        /// <summary>
        /// Wraps a raw window handle, such as the host's frame HWND, so it can serve as an owner
        /// for Windows Forms dialogs.
        /// </summary>
        public class WindowHandle : System.Windows.Forms.IWin32Window
        {
            private IntPtr m_WindowHandle;
            public WindowHandle(IntPtr handle)
            {
                m_WindowHandle = handle;
            }

            public IntPtr Handle
            {
                get
                {
                    return m_WindowHandle;
                }
            }
        }

        #endregion
    }
}
