// Stand-in for Infragistics.Win.UltraWinTabControl (commercial UI library, not available here):
// a tab control built on a WinForms Control. It draws its own tab strip (top, or bottom for the
// Bottom* orientations), shows the UltraTabPageControl of the selected tab in the rest of its area,
// and moves the shared controls (SharedControls / the controls of SharedControlsPage) onto the
// page shown, so they appear on every tab.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default = 0, Flat = 1, Office2003 = 2, PropertyPage = 3, StateButtons = 4, VisualStudio = 5, Wizard = 6, Office2007Ribbon = 7 }

    public class SelectedTabChangingEventArgs : CancelEventArgs
    {
        public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        /// <summary>The tab about to be selected.</summary>
        public UltraTab Tab { get; }
    }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab, UltraTab previousSelectedTab)
        {
            Tab = tab;
            PreviousSelectedTab = previousSelectedTab;
        }
        /// <summary>The tab now selected.</summary>
        public UltraTab Tab { get; }
        public UltraTab PreviousSelectedTab { get; }
    }

    public class ActiveTabChangedEventArgs : EventArgs
    {
        public ActiveTabChangedEventArgs(UltraTab tab, UltraTab previousActiveTab)
        {
            Tab = tab;
            PreviousActiveTab = previousActiveTab;
        }
        public UltraTab Tab { get; }
        public UltraTab PreviousActiveTab { get; }
    }

    public delegate void SelectedTabChangingEventHandler(object sender, SelectedTabChangingEventArgs e);
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);
    public delegate void ActiveTabChangedEventHandler(object sender, ActiveTabChangedEventArgs e);

    /// <summary>One tab: its header (Text) and its page (TabPage).</summary>
    public class UltraTab
    {
        private string m_text = "";
        private bool m_enabled = true;
        private bool m_visible = true;
        private UltraTabPageControl m_tabPage;

        public UltraTab() { }

        public UltraTab(string key) { Key = key; }

        public UltraTab(string key, string text)
        {
            Key = key;
            m_text = text ?? "";
        }

        /// <summary>The control holding the tab (Nothing until added).</summary>
        public UltraTabControl TabControl { get; internal set; }

        public string Key { get; set; }

        public string Text
        {
            get => m_text;
            set { m_text = value ?? ""; TabControl?.TabsChanged(); }
        }

        /// <summary>False: greyed and cannot be clicked.</summary>
        public bool Enabled
        {
            get => m_enabled;
            set { m_enabled = value; TabControl?.TabsChanged(); }
        }

        public bool Visible
        {
            get => m_visible;
            set { m_visible = value; TabControl?.TabsChanged(); }
        }

        /// <summary>The page shown when this tab is selected.</summary>
        public UltraTabPageControl TabPage
        {
            get => m_tabPage;
            set
            {
                if (m_tabPage != null && m_tabPage.Tab == this) m_tabPage.Tab = null;
                m_tabPage = value;
                if (value != null) value.Tab = this;
                TabControl?.TabsChanged();
            }
        }

        /// <summary>True when this is the tab shown; setting True selects it.</summary>
        public bool Selected
        {
            get => TabControl != null && TabControl.SelectedTab == this;
            set { if (value && TabControl != null) TabControl.SelectedTab = this; }
        }

        public bool Active
        {
            get => Selected;
            set => Selected = value;
        }

        public int Index => TabControl?.Tabs.IndexOf(this) ?? -1;

        public int VisibleIndex
        {
            get
            {
                if (TabControl == null || !m_visible) return -1;
                int n = 0;
                foreach (UltraTab t in TabControl.Tabs)
                {
                    if (t == this) return n;
                    if (t.Visible) n++;
                }
                return -1;
            }
        }

        public object Tag { get; set; }
        /// <summary>
        /// ToolTipText is only stored: no tooltip appears over the tab header, unlike Infragistics.
        /// </summary>
        public string ToolTipText { get; set; }
        /// <summary>
        /// None of these appearances is used when the tab or its page is drawn, and AllowClosing
        /// adds no close button, unlike Infragistics, which applies each of them.
        /// </summary>
        public Infragistics.Win.Appearance Appearance { get; set; }
        public Infragistics.Win.Appearance ClientAreaAppearance { get; set; }
        public Infragistics.Win.Appearance ActiveAppearance { get; set; }
        public Infragistics.Win.Appearance SelectedAppearance { get; set; }
        public Infragistics.Win.Appearance HotTrackAppearance { get; set; }
        public DefaultableBoolean AllowClosing { get; set; }
        public int FixedWidth { get; set; }

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        public override string ToString() => m_text;
    }

    /// <summary>The tabs of an UltraTabControl (indexable by position or key).</summary>
    public class UltraTabsCollection : IEnumerable<UltraTab>, IEnumerable
    {
        private readonly List<UltraTab> m_tabs = new List<UltraTab>();
        private readonly UltraTabControl m_owner;

        internal UltraTabsCollection(UltraTabControl owner) { m_owner = owner; }

        public int Count => m_tabs.Count;

        public UltraTab this[int index] => m_tabs[index];

        /// <summary>The tab with that key (Nothing when none).</summary>
        public UltraTab this[string key]
        {
            get
            {
                int i = IndexOf(key);
                return i >= 0 ? m_tabs[i] : null;
            }
        }

        public UltraTab Add() => Add(new UltraTab());

        public UltraTab Add(string key) => Add(new UltraTab(key, key));

        public UltraTab Add(string key, string text) => Add(new UltraTab(key, text));

        public UltraTab Add(UltraTab tab)
        {
            Insert(m_tabs.Count, tab);
            return tab;
        }

        public void AddRange(UltraTab[] tabs)
        {
            if (tabs == null) return;
            foreach (UltraTab t in tabs) Insert(m_tabs.Count, t);
        }

        public UltraTab Insert(int index, string key, string text)
        {
            var t = new UltraTab(key, text);
            Insert(index, t);
            return t;
        }

        public void Insert(int index, UltraTab tab)
        {
            if (tab == null) throw new ArgumentNullException(nameof(tab));
            if (!string.IsNullOrEmpty(tab.Key) && Exists(tab.Key))
                throw new ArgumentException("Key already exists: " + tab.Key);
            tab.TabControl?.Tabs.Remove(tab);
            tab.TabControl = m_owner;
            m_tabs.Insert(Math.Max(0, Math.Min(index, m_tabs.Count)), tab);
            m_owner.TabAdded(tab);
        }

        public void Remove(UltraTab tab)
        {
            int i = m_tabs.IndexOf(tab);
            if (i >= 0) RemoveAt(i);
        }

        public void RemoveAt(int index)
        {
            UltraTab t = m_tabs[index];
            m_tabs.RemoveAt(index);
            t.TabControl = null;
            m_owner.TabRemoved(t);
        }

        public void Clear()
        {
            while (m_tabs.Count > 0) RemoveAt(m_tabs.Count - 1);
        }

        public int IndexOf(UltraTab tab) => m_tabs.IndexOf(tab);

        public int IndexOf(string key)
        {
            for (int i = 0; i < m_tabs.Count; i++)
                if (string.Equals(m_tabs[i].Key, key, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }

        public bool Exists(string key) => IndexOf(key) >= 0;

        public bool Contains(UltraTab tab) => m_tabs.Contains(tab);

        public IEnumerator<UltraTab> GetEnumerator() => m_tabs.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => m_tabs.GetEnumerator();
    }

    /// <summary>Controls shown on every tab.</summary>
    public class SharedControlsCollection : IEnumerable<Control>, IEnumerable
    {
        private readonly List<Control> m_controls = new List<Control>();
        private readonly UltraTabControl m_owner;

        internal SharedControlsCollection(UltraTabControl owner) { m_owner = owner; }

        public int Count => m_controls.Count;
        public Control this[int index] => m_controls[index];

        public void Add(Control c)
        {
            if (c != null && !m_controls.Contains(c)) m_controls.Add(c);
            m_owner.SharedChanged();
        }

        public void AddRange(Control[] controls)
        {
            if (controls == null) return;
            foreach (Control c in controls)
                if (c != null && !m_controls.Contains(c)) m_controls.Add(c);
            m_owner.SharedChanged();
        }

        public void Remove(Control c) => m_controls.Remove(c);
        public void Clear() => m_controls.Clear();
        public bool Contains(Control c) => m_controls.Contains(c);
        public IEnumerator<Control> GetEnumerator() => m_controls.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => m_controls.GetEnumerator();
    }

    /// <summary>The page of one tab (a Panel shown in the tab control's client area).</summary>
    public class UltraTabPageControl : Panel
    {
        public UltraTabPageControl() { }

        /// <summary>The tab whose page this is.</summary>
        public UltraTab Tab { get; internal set; }

        public UltraTabControl TabControl => Parent as UltraTabControl;
    }

    /// <summary>Holds the controls shown on every tab (they are moved onto the page shown).</summary>
    public class UltraTabSharedControlsPage : Panel
    {
        public UltraTabSharedControlsPage() { Visible = false; }

        public UltraTabControl TabControl => Parent as UltraTabControl;
    }

    public class UltraTabControl : Control, ISupportInitialize
    {
        private const int TabPadding = 14;
        private readonly UltraTabsCollection m_tabs;
        private readonly SharedControlsCollection m_sharedControls;
        private UltraTabSharedControlsPage m_sharedPage;
        private UltraTab m_selected;
        private TabOrientation m_orientation = TabOrientation.Default;
        private int m_initCount;
        private readonly List<KeyValuePair<UltraTab, Rectangle>> m_tabRects = new List<KeyValuePair<UltraTab, Rectangle>>();

        public UltraTabControl()
        {
            m_tabs = new UltraTabsCollection(this);
            m_sharedControls = new SharedControlsCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw |
                     ControlStyles.UserPaint | ControlStyles.Selectable, true);
            TabStop = true;
        }

        // ------------------------------------------------------------ public members

        public UltraTabsCollection Tabs => m_tabs;

        /// <summary>Controls shown on every tab.</summary>
        public SharedControlsCollection SharedControls => m_sharedControls;

        /// <summary>The page holding the shared controls.</summary>
        public UltraTabSharedControlsPage SharedControlsPage
        {
            get => m_sharedPage;
            set
            {
                m_sharedPage = value;
                if (value != null)
                {
                    if (value.Parent != this) Controls.Add(value);
                    value.Visible = false;
                }
                SharedChanged();
            }
        }

        /// <summary>The tab shown. Setting it shows that tab's page (SelectedTabChanging can cancel).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UltraTab SelectedTab
        {
            get => m_selected;
            set => Select(value, false);
        }

        /// <summary>Same as SelectedTab here.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UltraTab ActiveTab
        {
            get => m_selected;
            set => Select(value, false);
        }

        /// <summary>
        /// Only the Bottom orientations move the strip, and only the Right ones shift the tabs to
        /// the right; the Infragistics side orientations, with the tabs on the left or right edge,
        /// are drawn as a top strip here.
        /// </summary>
        public TabOrientation TabOrientation
        {
            get => m_orientation;
            set { m_orientation = value; PerformLayout(); Invalidate(); }
        }

        /// <summary>
        /// Of these settings, only Appearance.BackColor is used, to fill the control; the other
        /// appearances, UseFlatMode, UseOsThemes, Style and ImageList change nothing on screen,
        /// unlike Infragistics, where they set the look, the theme and the tab images.
        /// </summary>
        public Infragistics.Win.Appearance Appearance { get; set; }
        public Infragistics.Win.Appearance ClientAreaAppearance { get; set; }
        public Infragistics.Win.Appearance ActiveTabAppearance { get; set; }
        public Infragistics.Win.Appearance SelectedTabAppearance { get; set; }
        public Infragistics.Win.Appearance HotTrackAppearance { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public ImageList ImageList { get; set; }
        public Size MinTabWidth { get; set; }

        /// <summary>Before the selected tab changes (Cancel keeps the current one).</summary>
        public event SelectedTabChangingEventHandler SelectedTabChanging;

        /// <summary>After the selected tab changed (its page is shown).</summary>
        public event SelectedTabChangedEventHandler SelectedTabChanged;

        public event ActiveTabChangedEventHandler ActiveTabChanged;

        /// <summary>Selects the next visible, enabled tab (wrapping).</summary>
        public void SelectNextTab()
        {
            UltraTab t = NextSelectable(1);
            if (t != null) Select(t, true);
        }

        public void SelectPreviousTab()
        {
            UltraTab t = NextSelectable(-1);
            if (t != null) Select(t, true);
        }

        /// <summary>Area the pages take (client area less the tab strip).</summary>
        public Rectangle PageArea
        {
            get
            {
                int h = StripHeight;
                Rectangle c = ClientRectangle;
                return IsBottom
                    ? new Rectangle(c.Left + 1, c.Top + 1, Math.Max(0, c.Width - 2), Math.Max(0, c.Height - h - 2))
                    : new Rectangle(c.Left + 1, c.Top + h + 1, Math.Max(0, c.Width - 2), Math.Max(0, c.Height - h - 2));
            }
        }

        public override Rectangle DisplayRectangle => PageArea;

        // ------------------------------------------------------------ ISupportInitialize

        public void BeginInit() { m_initCount++; }

        public void EndInit()
        {
            if (m_initCount > 0) m_initCount--;
            if (m_initCount == 0)
            {
                if (m_selected == null) Select(FirstSelectable(), false);
                ApplySelection();
            }
        }

        // ------------------------------------------------------------ internals

        private bool IsBottom => m_orientation == TabOrientation.BottomLeft || m_orientation == TabOrientation.BottomRight;

        private int StripHeight => Font.Height + 8;

        internal void TabsChanged()
        {
            Invalidate();
            if (m_initCount == 0) ApplySelection();
        }

        internal void TabAdded(UltraTab tab)
        {
            if (m_selected == null && m_initCount == 0 && tab.Visible) Select(tab, false);
            TabsChanged();
        }

        internal void TabRemoved(UltraTab tab)
        {
            if (m_selected == tab)
            {
                m_selected = null;
                Select(FirstSelectable(), false);
            }
            TabsChanged();
        }

        internal void SharedChanged()
        {
            if (m_initCount == 0) ApplySelection();
        }

        private UltraTab FirstSelectable()
        {
            foreach (UltraTab t in m_tabs) if (t.Visible && t.Enabled) return t;
            foreach (UltraTab t in m_tabs) if (t.Visible) return t;
            return null;
        }

        private UltraTab NextSelectable(int step)
        {
            int n = m_tabs.Count;
            if (n == 0) return null;
            int start = m_selected == null ? (step > 0 ? -1 : n) : m_tabs.IndexOf(m_selected);
            for (int k = 1; k <= n; k++)
            {
                int i = ((start + step * k) % n + n) % n;
                UltraTab t = m_tabs[i];
                if (t.Visible && t.Enabled) return t;
            }
            return null;
        }

        private void Select(UltraTab tab, bool byUser)
        {
            if (tab != null && tab.TabControl != this) throw new ArgumentException("The tab does not belong to this control.");
            if (tab == m_selected) return;
            if (byUser && tab != null && (!tab.Enabled || !tab.Visible)) return;
            var changing = new SelectedTabChangingEventArgs(tab);
            OnSelectedTabChanging(changing);
            if (changing.Cancel) return;
            UltraTab previous = m_selected;
            m_selected = tab;
            if (m_initCount == 0) ApplySelection();
            Invalidate();
            OnSelectedTabChanged(new SelectedTabChangedEventArgs(tab, previous));
            ActiveTabChanged?.Invoke(this, new ActiveTabChangedEventArgs(tab, previous));
        }

        protected virtual void OnSelectedTabChanging(SelectedTabChangingEventArgs e) => SelectedTabChanging?.Invoke(this, e);

        protected virtual void OnSelectedTabChanged(SelectedTabChangedEventArgs e) => SelectedTabChanged?.Invoke(this, e);

        /// <summary>Shows the selected tab's page (hides the others) and moves the shared controls onto it.</summary>
        private void ApplySelection()
        {
            UltraTabPageControl page = m_selected?.TabPage;
            SuspendLayout();
            try
            {
                Rectangle area = PageArea;
                foreach (Control c in Controls)
                {
                    if (c is UltraTabPageControl p)
                    {
                        p.Bounds = area;
                        p.Visible = p == page;
                    }
                    else if (c is UltraTabSharedControlsPage sp)
                    {
                        sp.Bounds = area;
                        sp.Visible = page == null && sp == m_sharedPage;
                    }
                }
                Control target = (Control)page ?? m_sharedPage;
                if (target != null)
                {
                    var shared = new List<Control>(m_sharedControls);
                    if (m_sharedPage != null && target != m_sharedPage)
                        foreach (Control c in m_sharedPage.Controls)
                            if (!shared.Contains(c)) shared.Add(c);
                    foreach (Control c in shared)
                    {
                        if (c.Parent == target) continue;
                        bool isOnAPage = c.Parent == null || c.Parent == m_sharedPage || (c.Parent is UltraTabPageControl && c.Parent.Parent == this);
                        if (!isOnAPage) continue;
                        target.Controls.Add(c);
                        c.BringToFront();
                    }
                }
            }
            finally { ResumeLayout(); }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is UltraTabPageControl p)
            {
                p.Bounds = PageArea;
                p.Visible = m_selected != null && m_selected.TabPage == p;
            }
            else if (e.Control is UltraTabSharedControlsPage sp)
            {
                sp.Bounds = PageArea;
                sp.Visible = false;
                if (m_sharedPage == null) m_sharedPage = sp;
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            Rectangle area = PageArea;
            foreach (Control c in Controls)
                if (c is UltraTabPageControl || c is UltraTabSharedControlsPage) c.Bounds = area;
            base.OnLayout(levent);
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (m_initCount == 0)
            {
                if (m_selected == null) Select(FirstSelectable(), false);
                ApplySelection();
            }
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            if (Visible && m_initCount == 0) ApplySelection();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            PerformLayout();
        }

        // ------------------------------------------------------------ drawing and mouse

        private void ComputeTabRects(Graphics g)
        {
            m_tabRects.Clear();
            int h = StripHeight;
            int y = IsBottom ? ClientRectangle.Bottom - h : 0;
            int x = 2;
            foreach (UltraTab t in m_tabs)
            {
                if (!t.Visible) continue;
                int w = t.FixedWidth > 0 ? t.FixedWidth
                    : TextRenderer.MeasureText(g, string.IsNullOrEmpty(t.Text) ? " " : t.Text, Font).Width + TabPadding;
                if (MinTabWidth.Width > w) w = MinTabWidth.Width;
                m_tabRects.Add(new KeyValuePair<UltraTab, Rectangle>(t, new Rectangle(x, y, w, h)));
                // The tabs are laid out in a single row with no scroll buttons and no further
                // rows, so headers past the right edge are cut off, unlike Infragistics, which can
                // scroll or wrap them.
                x += w;
            }
            if (m_orientation == TabOrientation.TopRight || m_orientation == TabOrientation.BottomRight)
            {
                int shift = ClientRectangle.Width - x - 2;
                if (shift > 0)
                    for (int i = 0; i < m_tabRects.Count; i++)
                    {
                        Rectangle r = m_tabRects[i].Value;
                        r.Offset(shift, 0);
                        m_tabRects[i] = new KeyValuePair<UltraTab, Rectangle>(m_tabRects[i].Key, r);
                    }
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Color back = Appearance != null && !Appearance.BackColor.IsEmpty ? Appearance.BackColor : BackColor;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, ClientRectangle);
            Rectangle area = PageArea;
            ControlPaint.DrawBorder(g, Rectangle.Inflate(area, 1, 1), SystemColors.ControlDark, ButtonBorderStyle.Solid);
            ComputeTabRects(g);
            foreach (KeyValuePair<UltraTab, Rectangle> kv in m_tabRects)
            {
                UltraTab t = kv.Key;
                Rectangle r = kv.Value;
                bool sel = t == m_selected;
                Rectangle box = sel ? r : (IsBottom ? new Rectangle(r.X, r.Y, r.Width, r.Height - 2) : new Rectangle(r.X, r.Y + 2, r.Width, r.Height - 2));
                using (var b = new SolidBrush(sel ? SystemColors.Window : SystemColors.Control)) g.FillRectangle(b, box);
                using (var p = new Pen(SystemColors.ControlDark))
                {
                    if (IsBottom)
                    {
                        g.DrawLine(p, box.Left, box.Top, box.Left, box.Bottom - 1);
                        g.DrawLine(p, box.Left, box.Bottom - 1, box.Right - 1, box.Bottom - 1);
                        g.DrawLine(p, box.Right - 1, box.Top, box.Right - 1, box.Bottom - 1);
                    }
                    else
                    {
                        g.DrawLine(p, box.Left, box.Bottom - 1, box.Left, box.Top);
                        g.DrawLine(p, box.Left, box.Top, box.Right - 1, box.Top);
                        g.DrawLine(p, box.Right - 1, box.Top, box.Right - 1, box.Bottom - 1);
                    }
                }
                Color fore = t.Enabled && Enabled ? ForeColor : SystemColors.GrayText;
                TextRenderer.DrawText(g, t.Text, Font, box, fore,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
                if (sel && Focused)
                    ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(box, -3, -3));
            }
        }

        /// <summary>The tab whose header is at that point (Nothing when none).</summary>
        public UltraTab TabFromPoint(Point pt)
        {
            using (Graphics g = CreateGraphics()) ComputeTabRects(g);
            foreach (KeyValuePair<UltraTab, Rectangle> kv in m_tabRects)
                if (kv.Value.Contains(pt)) return kv.Key;
            return null;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            UltraTab t = TabFromPoint(e.Location);
            if (t != null && t.Enabled)
            {
                Select(t, true);
                if (CanFocus) Focus();
            }
        }

        protected override bool IsInputKey(Keys keyData)
        {
            Keys k = keyData & Keys.KeyCode;
            if (k == Keys.Left || k == Keys.Right) return true;
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Right) { SelectNextTab(); e.Handled = true; }
            else if (e.KeyCode == Keys.Left) { SelectPreviousTab(); e.Handled = true; }
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }

        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == (Keys.Control | Keys.Tab) && ContainsFocus) { SelectNextTab(); return true; }
            if (keyData == (Keys.Control | Keys.Shift | Keys.Tab) && ContainsFocus) { SelectPreviousTab(); return true; }
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
