// Stand-in for Infragistics.Win (commercial UI library, not available here): the shared enums,
// Appearance, ValueListItem and its collection, the image collection of tree nodes, and
// DpiUtilities. Only what the add-in's forms and code name, plus obvious companions.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace Infragistics.Win
{
    /// <summary>
    /// Defines the enums and small model classes that controls use for appearance and list data,
    /// keeping state in plain lists and raising notifications when that state changes. Appearance
    /// raises Changed when its back colour, fore colour or image changes, and ImagesCollection
    /// raises it when its entries change. FontData.Apply builds a Font from a base font, or gives
    /// null when nothing differs. A ValueListItem reports its edits to the ValueListItemsCollection
    /// that owns it, which either re-sorts under its SortStyle or passes the change on to its
    /// IValueListOwner. An item belongs to one collection at a time, so inserting it into another
    /// first removes it from the old one.
    /// </summary>
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }

    public enum Alpha { Default = 0, Opaque = 1, Transparent = 2, UseAlphaLevel = 3 }

    public enum DropDownStyle { Default = 0, DropDown = 1, DropDownList = 2 }

    public enum AutoCompleteMode { Default = 0, None = 1, Append = 2, Suggest = 3, SuggestAppend = 4 }

    public enum AutoSuggestFilterMode { Default = 0, StartsWith = 1, Contains = 2 }

    public enum ValueListSortStyle { None = 0, Ascending = 1, Descending = 2, AscendingByValue = 3, DescendingByValue = 4 }

    public enum EditCheckStyle { Default = 0, Check = 1, Button = 2, Custom = 3 }

    public enum UIElementButtonStyle
    {
        Default = 0, Button = 1, Button3D = 2, Flat = 3, Popup = 4, Borderless = 5, ButtonSoft = 6,
        Office2003ToolbarButton = 7, WindowsXPCommandButton = 8, Office2007ScrollbarButton = 9
    }

    public enum UIElementBorderStyle { Default = 0, None = 1, Solid = 2, Dotted = 3, Dashed = 4, Inset = 5, Raised = 6, Rounded1 = 7 }

    public enum EmbeddableElementDisplayStyle { Default = 0, Standard = 1, Office2000 = 2, OfficeXP = 3, Office2003 = 4, VisualStudio2005 = 5, Office2007 = 6 }

    public enum HAlign { Default = 0, Left = 1, Center = 2, Right = 3 }

    public enum VAlign { Default = 0, Top = 1, Middle = 2, Bottom = 3 }

    public enum InfragisticsDpiAwareness { Unaware = 0, SystemAware = 1, PerMonitor = 2, PerMonitorV2 = 3 }

    /// <summary>Process-wide DPI setting of the controls (kept, no other effect here).</summary>
    public static class DpiUtilities
    {
        public static InfragisticsDpiAwareness MaxInfragisticsDpiAwareness { get; set; } = InfragisticsDpiAwareness.PerMonitorV2;
    }

    /// <summary>Font settings of an Appearance.</summary>
    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }

        internal Font Apply(Font baseFont)
        {
            if (baseFont == null) return null;
            FontStyle style = baseFont.Style;
            if (Bold == DefaultableBoolean.True) style |= FontStyle.Bold; else if (Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            if (Italic == DefaultableBoolean.True) style |= FontStyle.Italic; else if (Italic == DefaultableBoolean.False) style &= ~FontStyle.Italic;
            if (Underline == DefaultableBoolean.True) style |= FontStyle.Underline; else if (Underline == DefaultableBoolean.False) style &= ~FontStyle.Underline;
            string name = string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name;
            float size = SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints;
            if (style == baseFont.Style && name == baseFont.FontFamily.Name && size == baseFont.SizeInPoints) return null;
            try { return new Font(name, size, style); } catch (Exception) { return null; }
        }
    }

    /// <summary>Look of a control or an item: colours, image, alignment.</summary>
    public class Appearance
    {
        private Color m_backColor = Color.Empty;
        private Color m_foreColor = Color.Empty;
        private object m_image;

        public Appearance() { }

        public Appearance(string key) { Key = key; }

        public string Key { get; set; }

        public Color BackColor { get => m_backColor; set { m_backColor = value; OnChanged(); } }
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color ForeColor { get => m_foreColor; set { m_foreColor = value; OnChanged(); } }
        public Color ForeColorDisabled { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;

        /// <summary>An Image, or the index/key of an image in the owner's image list.</summary>
        public object Image { get => m_image; set { m_image = value; OnChanged(); } }

        public Image ImageBackground { get; set; }
        public Alpha ThemedElementAlpha { get; set; }
        public Alpha BackColorAlpha { get; set; }
        public Alpha ImageAlpha { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public FontData FontData { get; } = new FontData();
        public System.Windows.Forms.Cursor Cursor { get; set; }
        public object Tag { get; set; }

        /// <summary>Raised when a colour or the image changes (owners refresh).</summary>
        public event EventHandler Changed;

        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        /// <summary>The image as a System.Drawing.Image, resolving an index/key in the list given.</summary>
        public Image GetImage(System.Windows.Forms.ImageList list)
        {
            return ImageResolver.Resolve(m_image, list);
        }

        public Appearance Clone()
        {
            var a = (Appearance)MemberwiseClone();
            a.Changed = null;
            return a;
        }
    }

    internal static class ImageResolver
    {
        public static Image Resolve(object image, System.Windows.Forms.ImageList list)
        {
            switch (image)
            {
                case null: return null;
                case Image img: return img;
                case Icon ico: return ico.ToBitmap();
                case string key:
                    if (list != null && list.Images.ContainsKey(key)) return list.Images[key];
                    return null;
                default:
                    try
                    {
                        int index = Convert.ToInt32(image, CultureInfo.InvariantCulture);
                        if (list != null && index >= 0 && index < list.Images.Count) return list.Images[index];
                    }
                    catch (Exception) { }
                    return null;
            }
        }
    }

    /// <summary>One entry of a value list: the value kept (DataValue) and the text shown (DisplayText).</summary>
    public class ValueListItem
    {
        private object m_dataValue;
        private string m_displayText;
        private Appearance m_appearance;

        public ValueListItem() { }

        public ValueListItem(object dataValue) { m_dataValue = dataValue; }

        public ValueListItem(object dataValue, string displayText)
        {
            m_dataValue = dataValue;
            m_displayText = displayText;
        }

        internal ValueListItemsCollection Owner { get; set; }

        /// <summary>The value of the item.</summary>
        public object DataValue
        {
            get => m_dataValue;
            set { m_dataValue = value; Owner?.ItemChanged(this); }
        }

        /// <summary>The text shown; when not set, the text of DataValue.</summary>
        public string DisplayText
        {
            get => m_displayText ?? (m_dataValue == null ? "" : Convert.ToString(m_dataValue, CultureInfo.CurrentCulture));
            set { m_displayText = value; Owner?.ItemChanged(this); }
        }

        public Appearance Appearance
        {
            get => m_appearance ?? (m_appearance = new Appearance());
            set { m_appearance = value; Owner?.ItemChanged(this); }
        }

        internal bool HasAppearance => m_appearance != null;

        public object Tag { get; set; }

        public object ListObject { get; set; }

        public bool Enabled { get; set; } = true;

        /// <summary>Position in its list (-1 when in none).</summary>
        public int Index => Owner?.IndexOf(this) ?? -1;

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        public override string ToString() => DisplayText;
    }

    /// <summary>Told of every change of a ValueListItemsCollection (the control showing it).</summary>
    internal interface IValueListOwner
    {
        void ItemsInserted(int index, ValueListItem item);
        void ItemsRemoved(int index);
        void ItemsCleared();
        void ItemsReordered();
        void ItemChanged(int index);
    }

    /// <summary>Items of a combo editor / value list.</summary>
    public class ValueListItemsCollection : IEnumerable<ValueListItem>, IList
    {
        private readonly List<ValueListItem> m_items = new List<ValueListItem>();
        private ValueListSortStyle m_sortStyle;

        public ValueListItemsCollection() { }

        internal IValueListOwner Owner { get; set; }

        /// <summary>Order kept: items added later go to their sorted place.</summary>
        public ValueListSortStyle SortStyle
        {
            get => m_sortStyle;
            set { m_sortStyle = value; Sort(); }
        }

        public int Count => m_items.Count;

        public ValueListItem this[int index] => m_items[index];

        /// <summary>Adds an item with that value (its text is the value's text).</summary>
        public ValueListItem Add(object dataValue) => Add(new ValueListItem(dataValue));

        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));

        public ValueListItem Add(ValueListItem item)
        {
            if (item == null) throw new ArgumentNullException(nameof(item));
            Insert(SortedIndex(item, m_items.Count), item);
            return item;
        }

        public void AddRange(ValueListItem[] items)
        {
            if (items == null) return;
            foreach (ValueListItem item in items) Add(item);
        }

        public ValueListItem Insert(int index, object dataValue, string displayText)
        {
            var item = new ValueListItem(dataValue, displayText);
            Insert(index, item);
            return item;
        }

        public void Insert(int index, ValueListItem item)
        {
            if (item == null) throw new ArgumentNullException(nameof(item));
            item.Owner?.Remove(item);
            index = Math.Max(0, Math.Min(index, m_items.Count));
            item.Owner = this;
            m_items.Insert(index, item);
            Owner?.ItemsInserted(index, item);
        }

        public void Remove(ValueListItem item)
        {
            int i = m_items.IndexOf(item);
            if (i >= 0) RemoveAt(i);
        }

        public void RemoveAt(int index)
        {
            ValueListItem item = m_items[index];
            m_items.RemoveAt(index);
            item.Owner = null;
            Owner?.ItemsRemoved(index);
        }

        public void Clear()
        {
            foreach (ValueListItem item in m_items) item.Owner = null;
            m_items.Clear();
            Owner?.ItemsCleared();
        }

        public int IndexOf(ValueListItem item) => m_items.IndexOf(item);

        public bool Contains(ValueListItem item) => m_items.Contains(item);

        /// <summary>Index of the first item whose DataValue equals the value (-1 when none).</summary>
        public int IndexOfDataValue(object dataValue)
        {
            for (int i = 0; i < m_items.Count; i++)
                if (ValuesEqual(m_items[i].DataValue, dataValue)) return i;
            return -1;
        }

        public ValueListItem[] All => m_items.ToArray();

        public IEnumerator<ValueListItem> GetEnumerator() => m_items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => m_items.GetEnumerator();

        internal static bool ValuesEqual(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            if (a.Equals(b)) return true;
            return string.Equals(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal);
        }

        internal void ItemChanged(ValueListItem item)
        {
            int i = m_items.IndexOf(item);
            if (i < 0) return;
            if (m_sortStyle != ValueListSortStyle.None) { Sort(); return; }
            Owner?.ItemChanged(i);
        }

        private int Compare(ValueListItem a, ValueListItem b)
        {
            switch (m_sortStyle)
            {
                case ValueListSortStyle.Ascending:
                    return string.Compare(a.DisplayText, b.DisplayText, StringComparison.CurrentCultureIgnoreCase);
                case ValueListSortStyle.Descending:
                    return -string.Compare(a.DisplayText, b.DisplayText, StringComparison.CurrentCultureIgnoreCase);
                case ValueListSortStyle.AscendingByValue:
                    return CompareValues(a.DataValue, b.DataValue);
                case ValueListSortStyle.DescendingByValue:
                    return -CompareValues(a.DataValue, b.DataValue);
                default:
                    return 0;
            }
        }

        private static int CompareValues(object a, object b)
        {
            if (a is IComparable ca && b != null && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCultureIgnoreCase);
        }

        private int SortedIndex(ValueListItem item, int fallback)
        {
            if (m_sortStyle == ValueListSortStyle.None) return fallback;
            int i = 0;
            while (i < m_items.Count && Compare(m_items[i], item) <= 0) i++;
            return i;
        }

        private void Sort()
        {
            if (m_sortStyle == ValueListSortStyle.None || m_items.Count < 2) return;
            // stable sort
            var sorted = new List<ValueListItem>();
            foreach (ValueListItem item in m_items)
            {
                int i = 0;
                while (i < sorted.Count && Compare(sorted[i], item) <= 0) i++;
                sorted.Insert(i, item);
            }
            bool same = true;
            for (int i = 0; i < sorted.Count; i++) if (!ReferenceEquals(sorted[i], m_items[i])) { same = false; break; }
            if (same) return;
            m_items.Clear();
            m_items.AddRange(sorted);
            Owner?.ItemsReordered();
        }

        // IList (for code that treats Items as a plain list)
        int IList.Add(object value)
        {
            ValueListItem item = value as ValueListItem ?? new ValueListItem(value);
            Add(item);
            return m_items.IndexOf(item);
        }
        bool IList.Contains(object value) => value is ValueListItem v ? Contains(v) : IndexOfDataValue(value) >= 0;
        int IList.IndexOf(object value) => value is ValueListItem v ? IndexOf(v) : IndexOfDataValue(value);
        void IList.Insert(int index, object value) => Insert(index, value as ValueListItem ?? new ValueListItem(value));
        void IList.Remove(object value)
        {
            int i = ((IList)this).IndexOf(value);
            if (i >= 0) RemoveAt(i);
        }
        bool IList.IsFixedSize => false;
        bool IList.IsReadOnly => false;
        object IList.this[int index] { get => m_items[index]; set => throw new NotSupportedException(); }
        void ICollection.CopyTo(Array array, int index) => ((ICollection)m_items).CopyTo(array, index);
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
    }

    /// <summary>Images of a tree node (Images, or indexes/keys into the tree's ImageList).</summary>
    public class ImagesCollection : IEnumerable
    {
        private readonly List<object> m_images = new List<object>();

        internal event EventHandler Changed;

        public int Count => m_images.Count;

        public object this[int index]
        {
            get => m_images[index];
            set { m_images[index] = value; OnChanged(); }
        }

        public int Add(object image)
        {
            m_images.Add(image);
            OnChanged();
            return m_images.Count - 1;
        }

        public void AddRange(object[] images)
        {
            if (images == null) return;
            m_images.AddRange(images);
            OnChanged();
        }

        public void Insert(int index, object image)
        {
            m_images.Insert(index, image);
            OnChanged();
        }

        public void RemoveAt(int index)
        {
            m_images.RemoveAt(index);
            OnChanged();
        }

        public void Remove(object image)
        {
            if (m_images.Remove(image)) OnChanged();
        }

        public void Clear()
        {
            if (m_images.Count == 0) return;
            m_images.Clear();
            OnChanged();
        }

        public int IndexOf(object image) => m_images.IndexOf(image);

        public bool Contains(object image) => m_images.Contains(image);

        public IEnumerator GetEnumerator() => m_images.GetEnumerator();

        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }
}
