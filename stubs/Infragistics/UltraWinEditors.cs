// Stand-in for Infragistics.Win.UltraWinEditors (commercial UI library, not available here):
// UltraComboEditor (a WinForms ComboBox whose items are ValueListItems: DataValue kept, DisplayText
// shown) and UltraCheckEditor (a WinForms CheckBox, optionally a toggle button showing the image of
// Appearance / CheckedAppearance).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>
    /// A combo editor: a Control hosting a WinForms ComboBox (so that its own Items, a list of
    /// ValueListItems, does not clash with ComboBox.Items, also for late-bound callers).
    /// </summary>
    public class UltraComboEditor : Control, ISupportInitialize, IValueListOwner
    {
        private readonly InnerComboBox m_combo;
        private readonly ValueListItemsCollection m_items = new ValueListItemsCollection();
        private Infragistics.Win.DropDownStyle m_dropDownStyle = Infragistics.Win.DropDownStyle.Default;
        private Infragistics.Win.Appearance m_appearance;
        private Infragistics.Win.Appearance m_itemAppearance;
        private int m_initCount;
        private int m_syncing;
        private object m_lastValue;
        private int m_lastIndex = -1;

        public UltraComboEditor()
        {
            m_items.Owner = this;
            m_combo = new InnerComboBox(this)
            {
                Dock = DockStyle.Top,
                DropDownStyle = ComboBoxStyle.DropDown,
                IntegralHeight = false,
            };
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            Controls.Add(m_combo);
            m_combo.SelectedIndexChanged += OnInnerSelectedIndexChanged;
            m_combo.TextChanged += OnInnerTextChanged;
            m_combo.DropDown += OnInnerDropDown;
            m_combo.DropDownClosed += OnInnerDropDownClosed;
            m_combo.KeyDown += (s, e) => OnKeyDown(e);
            m_combo.KeyUp += (s, e) => OnKeyUp(e);
            // Only typed characters are blocked when ReadOnly is True here; arrow keys, the open
            // list and code can still change the selection, whereas a read-only Infragistics
            // editor keeps its value.
            m_combo.KeyPress += (s, e) => { if (ReadOnly) e.Handled = true; else OnKeyPress(e); };
            m_combo.Click += (s, e) => OnClick(e);
            m_combo.DoubleClick += (s, e) => OnDoubleClick(e);
            m_combo.MouseDown += (s, e) => OnMouseDown(e);
            m_combo.MouseUp += (s, e) => OnMouseUp(e);
            m_combo.SizeChanged += (s, e) => FitHeight();
            Size = new Size(144, m_combo.Height);
        }

        /// <summary>The hosted WinForms ComboBox.</summary>
        [Browsable(false)]
        public ComboBox ComboBox => m_combo;

        // ------------------------------------------------------------ items and value

        /// <summary>The list: ValueListItems (DataValue kept, DisplayText shown).</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ValueListItemsCollection Items => m_items;

        /// <summary>Position of the selected item (-1: none).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int SelectedIndex
        {
            get => m_combo.SelectedIndex;
            set
            {
                if (value < -1 || value >= m_items.Count) throw new ArgumentOutOfRangeException(nameof(value));
                m_combo.SelectedIndex = value;
                if (value < 0 && m_dropDownStyle == Infragistics.Win.DropDownStyle.DropDownList) m_combo.Text = "";
            }
        }

        /// <summary>The selected item (Nothing when none).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ValueListItem SelectedItem
        {
            get
            {
                int i = m_combo.SelectedIndex;
                return i >= 0 && i < m_items.Count ? m_items[i] : null;
            }
            set => SelectedIndex = value == null ? -1 : m_items.IndexOf(value);
        }

        /// <summary>
        /// DataValue of the selected item; with no item selected, the typed text (Nothing when
        /// empty). Setting it selects the item with that DataValue (or, failing that, that
        /// display text); a value not in the list becomes the text unless the style is
        /// DropDownList.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Value
        {
            get
            {
                ValueListItem item = SelectedItem;
                if (item != null) return item.DataValue;
                string text = m_combo.Text;
                return string.IsNullOrEmpty(text) ? null : text;
            }
            set
            {
                bool isNull = value == null || value is DBNull;
                int i = isNull ? -1 : m_items.IndexOfDataValue(value);
                if (i < 0 && !isNull) i = FindStringExact(Convert.ToString(value));
                if (i >= 0)
                {
                    SelectedIndex = i;
                }
                else
                {
                    SelectedIndex = -1;
                    m_combo.Text = isNull || m_dropDownStyle == Infragistics.Win.DropDownStyle.DropDownList ? "" : Convert.ToString(value);
                }
                CheckValueChanged();
            }
        }

        /// <summary>Text shown. With DropDownList, setting it selects the item with that display text.</summary>
        public override string Text
        {
            get => m_combo?.Text ?? base.Text;
            set
            {
                if (m_combo == null) { base.Text = value; return; }
                if (m_dropDownStyle == Infragistics.Win.DropDownStyle.DropDownList)
                {
                    int i = string.IsNullOrEmpty(value) ? -1 : FindStringExact(value);
                    SelectedIndex = i;
                }
                else
                {
                    m_combo.Text = value;
                }
            }
        }

        /// <summary>Index of the item whose display text is exactly s (any case), -1 when none.</summary>
        public int FindStringExact(string s) => FindStringExact(s, -1);

        public int FindStringExact(string s, int startIndex)
        {
            if (s == null) return -1;
            for (int i = startIndex + 1; i < m_items.Count; i++)
                if (string.Equals(m_items[i].DisplayText, s, StringComparison.CurrentCultureIgnoreCase)) return i;
            return -1;
        }

        /// <summary>Index of the first item whose display text starts with s (any case), -1 when none.</summary>
        public int FindString(string s) => FindString(s, -1);

        public int FindString(string s, int startIndex)
        {
            if (s == null) return -1;
            for (int i = startIndex + 1; i < m_items.Count; i++)
                if (m_items[i].DisplayText.StartsWith(s, StringComparison.CurrentCultureIgnoreCase)) return i;
            return -1;
        }

        /// <summary>Item whose DataValue equals the value, or Nothing.</summary>
        public ValueListItem FindByDataValue(object dataValue)
        {
            int i = m_items.IndexOfDataValue(dataValue);
            return i >= 0 ? m_items[i] : null;
        }

        public bool IsItemInList() => SelectedIndex >= 0;

        public bool IsItemInList(string text) => FindStringExact(text) >= 0;

        public bool HasItems => m_items.Count > 0;

        /// <summary>DropDown (text can be typed) or DropDownList (pick only).</summary>
        public Infragistics.Win.DropDownStyle DropDownStyle
        {
            get => m_dropDownStyle;
            set
            {
                m_dropDownStyle = value;
                m_combo.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
            }
        }

        public ValueListSortStyle SortStyle
        {
            get => m_items.SortStyle;
            set => m_items.SortStyle = value;
        }

        /// <summary>True: only list items are accepted (typed text not in the list raises ItemNotInList on leaving).</summary>
        public bool LimitToList { get; set; }

        /// <summary>
        /// AutoCompleteMode and AutoSuggestFilterMode are only stored: typing gets no appended text
        /// or suggestion list, unlike Infragistics, where these modes complete or filter the text
        /// from the items.
        /// </summary>
        public Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }

        public AutoSuggestFilterMode AutoSuggestFilterMode { get; set; }

        public int MaxDropDownItems
        {
            get => m_combo.MaxDropDownItems;
            set => m_combo.MaxDropDownItems = Math.Max(1, Math.Min(100, value));
        }

        public int DropDownWidth
        {
            get => m_combo.DropDownWidth;
            set => m_combo.DropDownWidth = value;
        }

        /// <summary>True while the list is open; setting it opens/closes the list.</summary>
        [Browsable(false)]
        public bool DroppedDown
        {
            get => m_combo.DroppedDown;
            set => m_combo.DroppedDown = value;
        }

        public bool IsDroppedDown => m_combo.DroppedDown;

        public int SelectionStart
        {
            get => m_combo.SelectionStart;
            set => m_combo.SelectionStart = value;
        }

        public int SelectionLength
        {
            get => m_combo.SelectionLength;
            set => m_combo.SelectionLength = value;
        }

        public string SelectedText
        {
            get => m_combo.SelectedText;
            set => m_combo.SelectedText = value;
        }

        public void SelectAll() => m_combo.SelectAll();

        /// <summary>Text shown when nothing is entered (kept; not drawn).</summary>
        public string NullText { get; set; } = "";

        public bool ReadOnly { get; set; }

        // ------------------------------------------------------------ look

        public Infragistics.Win.Appearance Appearance
        {
            get => m_appearance ?? (Appearance = new Infragistics.Win.Appearance());
            set
            {
                if (m_appearance != null) m_appearance.Changed -= OnAppearanceChanged;
                m_appearance = value;
                if (m_appearance != null) m_appearance.Changed += OnAppearanceChanged;
                ApplyAppearance();
            }
        }

        /// <summary>Look of the items in the list (its Image is shown for items without their own).</summary>
        public Infragistics.Win.Appearance ItemAppearance
        {
            get => m_itemAppearance ?? (ItemAppearance = new Infragistics.Win.Appearance());
            set
            {
                if (m_itemAppearance != null) m_itemAppearance.Changed -= OnAppearanceChanged;
                m_itemAppearance = value;
                if (m_itemAppearance != null) m_itemAppearance.Changed += OnAppearanceChanged;
                UpdateDrawMode();
            }
        }

        /// <summary>
        /// These look and editing settings are only stored and change nothing on screen or in
        /// behaviour, whereas Infragistics uses them for the border, button and theme drawing and
        /// for the edit mode.
        /// </summary>
        public DefaultableBoolean UseFlatMode { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public ImageList ImageList { get; set; }

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        // ------------------------------------------------------------ events

        /// <summary>Value changed (selection or typed text).</summary>
        public event EventHandler ValueChanged;

        /// <summary>Another item was selected.</summary>
        public event EventHandler SelectionChanged;

        /// <summary>Same moment as SelectionChanged (for code written against ComboBox).</summary>
        public event EventHandler SelectedIndexChanged;

        public event CancelEventHandler BeforeDropDown;
        public event EventHandler AfterDropDown;
        public event EventHandler AfterCloseUp;

        /// <summary>Typed text not in the list while LimitToList is True (on leaving the editor).</summary>
        public event CancelEventHandler ItemNotInList;

        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);

        protected virtual void OnSelectionChanged(EventArgs e)
        {
            SelectionChanged?.Invoke(this, e);
            SelectedIndexChanged?.Invoke(this, e);
        }

        private void OnInnerSelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_syncing > 0) return;
            if (m_combo.SelectedIndex != m_lastIndex)
            {
                m_lastIndex = m_combo.SelectedIndex;
                if (m_initCount == 0) OnSelectionChanged(EventArgs.Empty);
            }
            CheckValueChanged();
        }

        private void OnInnerTextChanged(object sender, EventArgs e)
        {
            if (m_syncing > 0) return;
            OnTextChanged(e);
            CheckValueChanged();
        }

        private void OnInnerDropDown(object sender, EventArgs e)
        {
            // The Cancel that a handler sets is never read, so the list opens anyway, unlike
            // Infragistics, where cancelling BeforeDropDown keeps the list closed.
            BeforeDropDown?.Invoke(this, new CancelEventArgs());
            AfterDropDown?.Invoke(this, EventArgs.Empty);
        }

        private void OnInnerDropDownClosed(object sender, EventArgs e) => AfterCloseUp?.Invoke(this, EventArgs.Empty);

        protected override void OnValidating(CancelEventArgs e)
        {
            if (LimitToList && m_dropDownStyle != Infragistics.Win.DropDownStyle.DropDownList &&
                !string.IsNullOrEmpty(m_combo.Text) && m_combo.SelectedIndex < 0)
            {
                int i = FindStringExact(m_combo.Text);
                if (i >= 0)
                {
                    SelectedIndex = i;
                }
                else
                {
                    var ce = new CancelEventArgs();
                    ItemNotInList?.Invoke(this, ce);
                    if (ce.Cancel) { e.Cancel = true; return; }
                }
            }
            base.OnValidating(e);
        }

        private void CheckValueChanged()
        {
            if (m_initCount > 0) return;
            object v = Value;
            if (ValueListItemsCollection.ValuesEqual(v, m_lastValue)) return;
            m_lastValue = v;
            OnValueChanged(EventArgs.Empty);
        }

        // ------------------------------------------------------------ the host control

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (m_combo.CanFocus) m_combo.Focus();
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            if (BackColor.A == 255) m_combo.BackColor = BackColor;
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            m_combo.ForeColor = ForeColor;
        }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            m_combo.ContextMenuStrip = ContextMenuStrip;
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            FitHeight();
        }

        private void FitHeight()
        {
            if (m_combo != null && Height != m_combo.Height && m_combo.Height > 0) Height = m_combo.Height;
        }

        // ------------------------------------------------------------ ISupportInitialize

        public void BeginInit() { m_initCount++; }

        public void EndInit()
        {
            if (m_initCount > 0) m_initCount--;
            if (m_initCount == 0)
            {
                m_lastValue = Value;
                m_lastIndex = m_combo.SelectedIndex;
                UpdateDrawMode();
            }
        }

        // ------------------------------------------------------------ list -> ComboBox

        void IValueListOwner.ItemsInserted(int index, ValueListItem item)
        {
            m_combo.Items.Insert(index, item);
            if (item.HasAppearance && item.Appearance.Image != null) UpdateDrawMode();
        }

        void IValueListOwner.ItemsRemoved(int index)
        {
            m_combo.Items.RemoveAt(index);
        }

        void IValueListOwner.ItemsCleared()
        {
            m_combo.Items.Clear();
            if (m_dropDownStyle == Infragistics.Win.DropDownStyle.DropDownList) m_combo.Text = "";
        }

        void IValueListOwner.ItemsReordered()
        {
            var selected = m_combo.SelectedItem as ValueListItem;
            m_syncing++;
            try
            {
                m_combo.BeginUpdate();
                m_combo.Items.Clear();
                foreach (ValueListItem item in m_items) m_combo.Items.Add(item);
                m_combo.EndUpdate();
                if (selected != null) m_combo.SelectedIndex = m_items.IndexOf(selected);
            }
            finally { m_syncing--; }
            m_lastIndex = m_combo.SelectedIndex;
        }

        void IValueListOwner.ItemChanged(int index)
        {
            // Put the item back so the ComboBox shows its new text.
            m_syncing++;
            try
            {
                bool wasSelected = m_combo.SelectedIndex == index;
                m_combo.Items[index] = m_items[index];
                if (wasSelected) m_combo.SelectedIndex = index;
            }
            finally { m_syncing--; }
            UpdateDrawMode();
            CheckValueChanged();
        }

        // ------------------------------------------------------------ drawing (images of items)

        private void OnAppearanceChanged(object sender, EventArgs e)
        {
            ApplyAppearance();
            UpdateDrawMode();
        }

        /// <summary>
        /// Only the BackColor and ForeColor of Appearance reach the editor here; its font, image
        /// and other settings are ignored, although Infragistics applies them.
        /// </summary>
        private void ApplyAppearance()
        {
            if (m_appearance == null) return;
            if (!m_appearance.BackColor.IsEmpty) BackColor = m_appearance.BackColor;
            if (!m_appearance.ForeColor.IsEmpty) ForeColor = m_appearance.ForeColor;
        }

        internal Image ItemImage(int index)
        {
            if (index >= 0 && index < m_items.Count)
            {
                ValueListItem item = m_items[index];
                if (item.HasAppearance)
                {
                    Image img = item.Appearance.GetImage(ImageList);
                    if (img != null) return img;
                }
            }
            return m_itemAppearance?.GetImage(ImageList);
        }

        private bool AnyImage()
        {
            if (m_itemAppearance?.Image != null) return true;
            foreach (ValueListItem item in m_items)
                if (item.HasAppearance && item.Appearance.Image != null) return true;
            return false;
        }

        private void UpdateDrawMode()
        {
            if (m_initCount > 0) return;
            DrawMode want = AnyImage() ? DrawMode.OwnerDrawFixed : DrawMode.Normal;
            if (m_combo.DrawMode != want) m_combo.DrawMode = want;
        }

        /// <summary>The hosted ComboBox; draws item images when the list has any.</summary>
        private sealed class InnerComboBox : ComboBox
        {
            private readonly UltraComboEditor m_owner;

            public InnerComboBox(UltraComboEditor owner) { m_owner = owner; }

            protected override void OnDrawItem(DrawItemEventArgs e)
            {
                if (DrawMode == DrawMode.Normal) { base.OnDrawItem(e); return; }
                e.DrawBackground();
                Rectangle r = e.Bounds;
                int x = r.Left + 2;
                Image img = m_owner.ItemImage(e.Index);
                if (img != null)
                {
                    int h = Math.Max(1, r.Height - 2);
                    int w = img.Height > 0 ? Math.Max(1, img.Width * h / img.Height) : h;
                    if (img.Height <= h) { w = img.Width; h = img.Height; }
                    try { e.Graphics.DrawImage(img, new Rectangle(x, r.Top + (r.Height - h) / 2, w, h)); } catch (Exception) { }
                    x += w + 3;
                }
                if (e.Index >= 0 && e.Index < m_owner.m_items.Count)
                {
                    string text = m_owner.m_items[e.Index].DisplayText;
                    TextRenderer.DrawText(e.Graphics, text, e.Font ?? Font, new Rectangle(x, r.Top, Math.Max(0, r.Right - x), r.Height),
                        (e.State & DrawItemState.Selected) != 0 ? SystemColors.HighlightText : ForeColor,
                        TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                }
                e.DrawFocusRectangle();
            }
        }
    }

    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        private Infragistics.Win.Appearance m_appearance;
        private Infragistics.Win.Appearance m_checkedAppearance;
        private EditCheckStyle m_style = EditCheckStyle.Default;
        private int m_initCount;

        public UltraCheckEditor() { }

        /// <summary>Look when not checked (its Image is shown on the editor).</summary>
        public new Infragistics.Win.Appearance Appearance
        {
            get => m_appearance ?? (Appearance = new Infragistics.Win.Appearance());
            set
            {
                if (m_appearance != null) m_appearance.Changed -= OnAppearanceChanged;
                m_appearance = value;
                if (m_appearance != null) m_appearance.Changed += OnAppearanceChanged;
                UpdateLook();
            }
        }

        /// <summary>Look when checked (its Image replaces Appearance's).</summary>
        public Infragistics.Win.Appearance CheckedAppearance
        {
            get => m_checkedAppearance ?? (CheckedAppearance = new Infragistics.Win.Appearance());
            set
            {
                if (m_checkedAppearance != null) m_checkedAppearance.Changed -= OnAppearanceChanged;
                m_checkedAppearance = value;
                if (m_checkedAppearance != null) m_checkedAppearance.Changed += OnAppearanceChanged;
                UpdateLook();
            }
        }

        /// <summary>
        /// Only stored: hovering changes nothing, unlike Infragistics, which shows this appearance
        /// while the mouse is over the editor.
        /// </summary>
        public Infragistics.Win.Appearance HotTrackAppearance { get; set; }

        /// <summary>Check box (Default/Check) or toggle button (Button).</summary>
        public EditCheckStyle Style
        {
            get => m_style;
            set
            {
                m_style = value;
                base.Appearance = value == EditCheckStyle.Button ? System.Windows.Forms.Appearance.Button : System.Windows.Forms.Appearance.Normal;
                UpdateLook();
            }
        }

        public UIElementButtonStyle ButtonStyle
        {
            get => m_buttonStyle;
            set
            {
                m_buttonStyle = value;
                FlatStyle = value == UIElementButtonStyle.Flat || value == UIElementButtonStyle.Borderless ? FlatStyle.Flat
                          : value == UIElementButtonStyle.Popup ? FlatStyle.Popup : FlatStyle.Standard;
                if (FlatStyle == FlatStyle.Flat && value == UIElementButtonStyle.Borderless) FlatAppearance.BorderSize = 0;
            }
        }
        private UIElementButtonStyle m_buttonStyle;

        /// <summary>Designer-time background (same as BackColor).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Color BackColorInternal
        {
            get => BackColor;
            set => BackColor = value;
        }

        /// <summary>
        /// Only stored: the check glyph stays where the WinForms CheckBox puts it, whereas
        /// Infragistics places it by GlyphAlignment and draws it according to UseFlatMode and
        /// UseOsThemes.
        /// </summary>
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public HAlign GlyphAlignment { get; set; }

        /// <summary>Checked as an object (True/False; Nothing when indeterminate).</summary>
        public object CheckedValue
        {
            get => CheckState == CheckState.Indeterminate ? null : (object)Checked;
            set
            {
                if (value == null || value is DBNull) CheckState = ThreeState ? CheckState.Indeterminate : CheckState.Unchecked;
                else Checked = Convert.ToBoolean(value);
            }
        }

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        /// <summary>Raised with CheckedChanged.</summary>
        public event EventHandler CheckedValueChanged;

        protected override void OnCheckedChanged(EventArgs e)
        {
            UpdateLook();
            base.OnCheckedChanged(e);
            CheckedValueChanged?.Invoke(this, e);
        }

        public void BeginInit() { m_initCount++; }

        public void EndInit()
        {
            if (m_initCount > 0) m_initCount--;
            if (m_initCount == 0) UpdateLook();
        }

        private void OnAppearanceChanged(object sender, EventArgs e) => UpdateLook();

        private void UpdateLook()
        {
            if (m_initCount > 0) return;
            Infragistics.Win.Appearance a = Checked && m_checkedAppearance != null ? m_checkedAppearance : m_appearance;
            Image img = a?.GetImage(null) ?? m_appearance?.GetImage(null);
            if (!ReferenceEquals(Image, img)) Image = img;
            if (img != null)
            {
                ImageAlign = m_style == EditCheckStyle.Button && string.IsNullOrEmpty(Text) ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
                if (!string.IsNullOrEmpty(Text)) TextImageRelation = TextImageRelation.ImageBeforeText;
            }
            if (a != null && !a.BackColor.IsEmpty && m_style == EditCheckStyle.Button) BackColor = a.BackColor;
            if (a != null && !a.ForeColor.IsEmpty) ForeColor = a.ForeColor;
        }
    }
}
