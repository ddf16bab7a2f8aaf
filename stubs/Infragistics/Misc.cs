// Stand-in for Infragistics.Win.Misc (commercial UI library, not available here):
// UltraDropDownButton, a WinForms Button that opens its PopupItem (a ContextMenuStrip or Control)
// below itself.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraDropDownButton : Button, ISupportInitialize
    {
        private Size m_imageSize = new Size(16, 16);

        /// <summary>Size the image is shown at.</summary>
        public Size ImageSize
        {
            get => m_imageSize;
            set { m_imageSize = value; Invalidate(); }
        }

        /// <summary>What opens on click: a ContextMenuStrip, a ToolStripDropDown or a Control.</summary>
        public object PopupItem { get; set; }

        public Infragistics.Win.Appearance Appearance { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        /// <summary>Before the popup opens (Cancel keeps it closed).</summary>
        public event CancelEventHandler DroppingDown;

        /// <summary>After the popup closed.</summary>
        public event EventHandler ClosedUp;

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            DropDown();
        }

        /// <summary>Opens the popup below the button.</summary>
        public void DropDown()
        {
            var ce = new CancelEventArgs();
            DroppingDown?.Invoke(this, ce);
            if (ce.Cancel) return;
            switch (PopupItem)
            {
                case ToolStripDropDown dd:
                    dd.Closed -= OnPopupClosed;
                    dd.Closed += OnPopupClosed;
                    dd.Show(this, new Point(0, Height));
                    break;
                case Control c:
                    var host = new ToolStripDropDown();
                    host.Items.Add(new ToolStripControlHost(c));
                    host.Closed += OnPopupClosed;
                    host.Show(this, new Point(0, Height));
                    break;
            }
        }

        private void OnPopupClosed(object sender, ToolStripDropDownClosedEventArgs e) => ClosedUp?.Invoke(this, EventArgs.Empty);

        public void BeginInit() { }

        public void EndInit() { }
    }
}
