// Stand-in for Infragistics.Win.UltraWinTree (commercial UI library, not available here): UltraTree
// is a WinForms TreeView whose nodes are UltraTreeNodes (keyed Nodes collections, LeftImages,
// Expanded, Selected, Override), with Infragistics-style SelectedNodes / ActiveNode and events.
// LeftImages are shown as the node image (several images: the first, with the others drawn small
// in its corner).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinTree
{
    public enum SelectType { Default = 0, None = 1, Single = 2, SingleAutoDrag = 3, Extended = 4, ExtendedAutoDrag = 5 }
    public enum SortType { Default = 0, None = 1, Ascending = 2, Descending = 3 }
    public enum ShowExpansionIndicator { Default = 0, Always = 1, CheckOnDisplay = 2, CheckOnExpand = 3, Never = 4 }
    public enum NodeDoubleClickAction { Default = 0, None = 1, ToggleExpansion = 2 }
    public enum ViewStyle { Default = 0, Standard = 1, Grid = 2, OutlookExpress = 3, FreeForm = 4 }
    public enum UltraTreeDisplayStyle { Standard = 0, WindowsVista = 1 }

    /// <summary>Settings for all nodes (tree) or one node.</summary>
    public class Override
    {
        private DefaultableBoolean m_labelEdit;
        private int m_itemHeight = -1;

        internal event EventHandler Changed;

        /// <summary>True: node texts can be edited (click a selected node, or F2).</summary>
        public DefaultableBoolean LabelEdit
        {
            get => m_labelEdit;
            set { m_labelEdit = value; Changed?.Invoke(this, EventArgs.Empty); }
        }

        /// <summary>Row height in pixels; -1 for the default.</summary>
        public int ItemHeight
        {
            get => m_itemHeight;
            set { m_itemHeight = value; Changed?.Invoke(this, EventArgs.Empty); }
        }

        public SelectType SelectionType { get; set; }
        public SortType Sort { get; set; }
        public DefaultableBoolean HotTracking { get; set; }
        public ShowExpansionIndicator ShowExpansionIndicator { get; set; }
        public NodeDoubleClickAction NodeDoubleClickAction { get; set; }
        public Infragistics.Win.Appearance NodeAppearance { get; set; }
        public Infragistics.Win.Appearance ActiveNodeAppearance { get; set; }
        public Infragistics.Win.Appearance SelectedNodeAppearance { get; set; }
        public Infragistics.Win.Appearance ExpandedNodeAppearance { get; set; }
    }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; }
    }

    public class CancelableNodeEventArgs : CancelEventArgs
    {
        public CancelableNodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; }
    }

    public class SelectEventArgs : EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        /// <summary>The nodes now selected.</summary>
        public SelectedNodesCollection NewSelections { get; }
    }

    public class BeforeSelectEventArgs : CancelEventArgs
    {
        public BeforeSelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        /// <summary>The nodes about to be selected.</summary>
        public SelectedNodesCollection NewSelections { get; }
    }

    public delegate void AfterNodeChangedEventHandler(object sender, NodeEventArgs e);
    public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);
    public delegate void BeforeNodeSelectEventHandler(object sender, BeforeSelectEventArgs e);

    /// <summary>The selected nodes (the tree's selected node, or a fixed list in event arguments).</summary>
    public class SelectedNodesCollection : IEnumerable<UltraTreeNode>, IEnumerable
    {
        private readonly UltraTree m_tree;
        private readonly List<UltraTreeNode> m_fixed;

        internal SelectedNodesCollection(UltraTree tree) { m_tree = tree; }

        internal SelectedNodesCollection(IEnumerable<UltraTreeNode> nodes) { m_fixed = new List<UltraTreeNode>(nodes); }

        private List<UltraTreeNode> Current()
        {
            if (m_fixed != null) return m_fixed;
            var list = new List<UltraTreeNode>(1);
            if (m_tree.SelectedNode is UltraTreeNode n) list.Add(n);
            return list;
        }

        public int Count => Current().Count;

        public UltraTreeNode this[int index] => Current()[index];

        /// <summary>Selects the node.</summary>
        public void Add(UltraTreeNode node)
        {
            if (m_fixed != null) { m_fixed.Add(node); return; }
            m_tree.SelectedNode = node;
        }

        public void AddRange(UltraTreeNode[] nodes)
        {
            if (nodes == null || nodes.Length == 0) return;
            foreach (UltraTreeNode n in nodes) Add(n);
        }

        public void Remove(UltraTreeNode node)
        {
            if (m_fixed != null) { m_fixed.Remove(node); return; }
            if (m_tree.SelectedNode == node) m_tree.SelectedNode = null;
        }

        /// <summary>Unselects all.</summary>
        public void Clear()
        {
            if (m_fixed != null) { m_fixed.Clear(); return; }
            m_tree.SelectedNode = null;
        }

        public bool Contains(UltraTreeNode node) => Current().Contains(node);

        public UltraTreeNode[] All => Current().ToArray();

        public IEnumerator<UltraTreeNode> GetEnumerator() => Current().GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => Current().GetEnumerator();
    }

    /// <summary>Child nodes of a tree or node, by position or key.</summary>
    public class TreeNodesCollection : IEnumerable<UltraTreeNode>, IEnumerable
    {
        private readonly TreeNodeCollection m_base;
        private readonly UltraTreeNode m_parentNode;
        private readonly UltraTree m_tree;

        internal TreeNodesCollection(TreeNodeCollection baseNodes, UltraTreeNode parentNode, UltraTree tree)
        {
            m_base = baseNodes;
            m_parentNode = parentNode;
            m_tree = tree;
        }

        /// <summary>The node owning the collection (Nothing for the tree's root nodes).</summary>
        public UltraTreeNode ParentNode => m_parentNode;

        /// <summary>The tree (Nothing while the owning node is in no tree).</summary>
        public UltraTree Control => m_tree ?? m_parentNode?.Control;

        public int Count => m_base.Count;

        public UltraTreeNode this[int index] => m_base[index] as UltraTreeNode;

        /// <summary>The node with that key (Nothing when none).</summary>
        public UltraTreeNode this[string key]
        {
            get
            {
                int i = IndexOf(key);
                return i >= 0 ? this[i] : null;
            }
        }

        public UltraTreeNode Add() => Add(null, "");

        public UltraTreeNode Add(string key) => Add(key, key);

        /// <summary>Adds a new node with that key and text and returns it.</summary>
        public UltraTreeNode Add(string key, string text)
        {
            var node = new UltraTreeNode(key, text);
            Add(node);
            return node;
        }

        public void Add(UltraTreeNode node) => Insert(m_base.Count, node);

        public void AddRange(UltraTreeNode[] nodes)
        {
            if (nodes == null) return;
            foreach (UltraTreeNode n in nodes) Add(n);
        }

        public UltraTreeNode Insert(int index, string key, string text)
        {
            var node = new UltraTreeNode(key, text);
            Insert(index, node);
            return node;
        }

        public void Insert(int index, UltraTreeNode node)
        {
            if (node == null) throw new ArgumentNullException(nameof(node));
            if (!string.IsNullOrEmpty(node.Key) && Exists(node.Key))
                throw new ArgumentException("Key already exists: " + node.Key);
            if (node.TreeView != null || node.Parent != null) node.Remove();
            m_base.Insert(Math.Max(0, Math.Min(index, m_base.Count)), node);
            node.RefreshImagesDeep();
        }

        public void Remove(UltraTreeNode node)
        {
            if (node != null && m_base.Contains(node)) m_base.Remove(node);
        }

        public void RemoveAt(int index) => m_base.RemoveAt(index);

        public void Clear() => m_base.Clear();

        /// <summary>Position of the node with that key, -1 when none.</summary>
        public int IndexOf(string key)
        {
            if (key == null) return -1;
            for (int i = 0; i < m_base.Count; i++)
                if (string.Equals(m_base[i].Name, key, StringComparison.Ordinal)) return i;
            return -1;
        }

        public int IndexOf(UltraTreeNode node) => node == null ? -1 : m_base.IndexOf(node);

        public bool Exists(string key) => IndexOf(key) >= 0;

        public bool Contains(UltraTreeNode node) => node != null && m_base.Contains(node);

        public UltraTreeNode[] All
        {
            get
            {
                var list = new List<UltraTreeNode>();
                foreach (UltraTreeNode n in this) list.Add(n);
                return list.ToArray();
            }
        }

        public IEnumerator<UltraTreeNode> GetEnumerator()
        {
            foreach (TreeNode n in m_base)
                if (n is UltraTreeNode u) yield return u;
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraTreeNode : TreeNode
    {
        private TreeNodesCollection m_nodes;
        private ImagesCollection m_leftImages;
        private Override m_override;
        private bool m_visible = true;
        private bool m_enabled = true;
        private Color m_savedForeColor = Color.Empty;

        public UltraTreeNode() { }

        public UltraTreeNode(string key) : base(key ?? "") { Name = key ?? ""; }

        public UltraTreeNode(string key, string text) : base(text ?? "") { Name = key ?? ""; }

        /// <summary>The node's key (unique among its siblings).</summary>
        public string Key
        {
            get => Name;
            set => Name = value ?? "";
        }

        /// <summary>Child nodes (keyed).</summary>
        public new TreeNodesCollection Nodes => m_nodes ?? (m_nodes = new TreeNodesCollection(base.Nodes, this, null));

        /// <summary>Images shown left of the text.</summary>
        public ImagesCollection LeftImages
        {
            get
            {
                if (m_leftImages == null)
                {
                    m_leftImages = new ImagesCollection();
                    m_leftImages.Changed += (s, e) => RefreshImages();
                }
                return m_leftImages;
            }
        }

        internal ImagesCollection LeftImagesOrNull => m_leftImages;

        public bool Expanded
        {
            get => IsExpanded;
            set { if (value) Expand(); else Collapse(); }
        }

        /// <summary>True when this is the tree's selected node; True selects it.</summary>
        public bool Selected
        {
            get => TreeView != null && TreeView.SelectedNode == this;
            set
            {
                if (TreeView == null) return;
                if (value) TreeView.SelectedNode = this;
                else if (TreeView.SelectedNode == this) TreeView.SelectedNode = null;
            }
        }

        public bool IsActive => Selected;

        public new UltraTreeNode Parent => base.Parent as UltraTreeNode;

        /// <summary>The tree holding the node (Nothing while in none).</summary>
        public UltraTree Control => TreeView as UltraTree;

        /// <summary>The collection holding the node.</summary>
        public TreeNodesCollection ParentNodesCollection => Parent?.Nodes ?? Control?.Nodes;

        public UltraTreeNode RootNode
        {
            get
            {
                UltraTreeNode n = this;
                while (n.Parent != null) n = n.Parent;
                return n;
            }
        }

        public bool IsRootLevelNode => base.Parent == null;

        public bool HasNodes => base.Nodes.Count > 0;

        /// <summary>Kept (a WinForms tree cannot hide a node).</summary>
        public bool Visible
        {
            get => m_visible;
            set => m_visible = value;
        }

        /// <summary>False: shown grey.</summary>
        public bool Enabled
        {
            get => m_enabled;
            set
            {
                if (m_enabled == value) return;
                m_enabled = value;
                if (!value) { m_savedForeColor = ForeColor; ForeColor = SystemColors.GrayText; }
                else ForeColor = m_savedForeColor;
            }
        }

        public Override Override
        {
            get => m_override ?? (m_override = new Override());
            set => m_override = value;
        }

        internal Override OverrideOrNull => m_override;

        public object DataKey { get; set; }

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        /// <summary>Expands this node and all below it.</summary>
        public void ExpandAll(bool expand = true)
        {
            if (expand) base.ExpandAll(); else Collapse(false);
        }

        internal void RefreshImages()
        {
            UltraTree tree = Control;
            if (tree == null) return;
            int idx = tree.DisplayImageIndex(this);
            if (idx < 0) return;
            if (ImageIndex != idx) ImageIndex = idx;
            if (SelectedImageIndex != idx) SelectedImageIndex = idx;
        }

        internal void RefreshImagesDeep()
        {
            if (Control == null) return;
            RefreshImages();
            foreach (TreeNode n in base.Nodes)
                (n as UltraTreeNode)?.RefreshImagesDeep();
        }

        public override string ToString() => Text;
    }

    public class UltraTree : TreeView, ISupportInitialize
    {
        private readonly TreeNodesCollection m_nodes;
        private readonly SelectedNodesCollection m_selectedNodes;
        private Override m_override;
        private ImageList m_imageList;
        private ImageList m_display;
        private readonly Dictionary<string, int> m_displayIndex = new Dictionary<string, int>();
        private static readonly ConditionalWeakTable<Image, string> s_imageKeys = new ConditionalWeakTable<Image, string>();
        private Size m_leftImagesSize = new Size(16, 16);
        private int m_initCount;

        public UltraTree()
        {
            m_nodes = new TreeNodesCollection(base.Nodes, null, this);
            m_selectedNodes = new SelectedNodesCollection(this);
            HideSelection = false;
        }

        // ------------------------------------------------------------ nodes and selection

        /// <summary>Root nodes (keyed).</summary>
        public new TreeNodesCollection Nodes => m_nodes;

        /// <summary>The selected nodes.</summary>
        public SelectedNodesCollection SelectedNodes => m_selectedNodes;

        /// <summary>The active (selected) node; setting it selects the node.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UltraTreeNode ActiveNode
        {
            get => SelectedNode as UltraTreeNode;
            set => SelectedNode = value;
        }

        /// <summary>The node with that key anywhere in the tree (Nothing when none).</summary>
        public UltraTreeNode GetNodeByKey(string key)
        {
            if (string.IsNullOrEmpty(key)) return null;
            return Find(m_nodes, key);
        }

        private static UltraTreeNode Find(TreeNodesCollection nodes, string key)
        {
            foreach (UltraTreeNode n in nodes)
            {
                if (string.Equals(n.Key, key, StringComparison.Ordinal)) return n;
                UltraTreeNode f = Find(n.Nodes, key);
                if (f != null) return f;
            }
            return null;
        }

        public UltraTreeNode GetNodeFromPoint(Point pt) => GetNodeAt(pt) as UltraTreeNode;

        public UltraTreeNode GetNodeFromPoint(int x, int y) => GetNodeAt(x, y) as UltraTreeNode;

        // ------------------------------------------------------------ look

        /// <summary>The images node LeftImages may refer to by index or key.</summary>
        public new ImageList ImageList
        {
            get => m_imageList;
            set { m_imageList = value; RebuildImages(); }
        }

        public Color ImageTransparentColor { get; set; } = Color.Transparent;

        /// <summary>Colour of the lines joining the nodes.</summary>
        public Color NodeConnectorColor
        {
            get { try { return GetLineColor(); } catch (Exception) { return SystemColors.ControlDark; } }
            set { try { SetLineColor(value); } catch (Exception) { } }
        }

        private Color GetLineColor() => LineColor;

        private void SetLineColor(Color c) { LineColor = c; }

        /// <summary>Size node images are shown at.</summary>
        public Size LeftImagesSize
        {
            get => m_leftImagesSize;
            set
            {
                if (value.Width < 1 || value.Height < 1 || value == m_leftImagesSize) return;
                m_leftImagesSize = value;
                RebuildImages();
            }
        }

        /// <summary>Settings for all nodes (LabelEdit, ItemHeight, ...).</summary>
        public Override Override
        {
            get => m_override ?? (Override = new Override());
            set
            {
                if (m_override != null) m_override.Changed -= OnOverrideChanged;
                m_override = value;
                if (m_override != null) m_override.Changed += OnOverrideChanged;
                ApplyOverride();
            }
        }

        public ViewStyle ViewStyle { get; set; }
        public UltraTreeDisplayStyle DisplayStyle { get; set; }
        public UIElementBorderStyle BorderStyleUltra { get; set; }
        public Infragistics.Win.Appearance Appearance { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        // ------------------------------------------------------------ events (Infragistics style)

        public new event AfterNodeSelectEventHandler AfterSelect;
        public new event BeforeNodeSelectEventHandler BeforeSelect;
        public event AfterNodeChangedEventHandler AfterActivate;
        public event BeforeNodeChangedEventHandler BeforeActivate;
        public new event AfterNodeChangedEventHandler AfterExpand;
        public new event AfterNodeChangedEventHandler AfterCollapse;
        public new event BeforeNodeChangedEventHandler BeforeExpand;
        public new event BeforeNodeChangedEventHandler BeforeCollapse;
        public new event AfterNodeChangedEventHandler AfterLabelEdit;
        public new event BeforeNodeChangedEventHandler BeforeLabelEdit;

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            if (e.Cancel) return;
            var node = e.Node as UltraTreeNode;
            var be = new BeforeSelectEventArgs(new SelectedNodesCollection(node == null ? new UltraTreeNode[0] : new[] { node }));
            BeforeSelect?.Invoke(this, be);
            if (be.Cancel) { e.Cancel = true; return; }
            if (node != null)
            {
                var ce = new CancelableNodeEventArgs(node);
                BeforeActivate?.Invoke(this, ce);
                if (ce.Cancel) e.Cancel = true;
            }
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            AfterSelect?.Invoke(this, new SelectEventArgs(new SelectedNodesCollection(m_selectedNodes.All)));
            if (e.Node is UltraTreeNode node) AfterActivate?.Invoke(this, new NodeEventArgs(node));
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            base.OnBeforeExpand(e);
            if (!e.Cancel && e.Node is UltraTreeNode n)
            {
                var ce = new CancelableNodeEventArgs(n);
                BeforeExpand?.Invoke(this, ce);
                e.Cancel = ce.Cancel;
            }
        }

        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            base.OnAfterExpand(e);
            if (e.Node is UltraTreeNode n) AfterExpand?.Invoke(this, new NodeEventArgs(n));
        }

        protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
        {
            base.OnBeforeCollapse(e);
            if (!e.Cancel && e.Node is UltraTreeNode n)
            {
                var ce = new CancelableNodeEventArgs(n);
                BeforeCollapse?.Invoke(this, ce);
                e.Cancel = ce.Cancel;
            }
        }

        protected override void OnAfterCollapse(TreeViewEventArgs e)
        {
            base.OnAfterCollapse(e);
            if (e.Node is UltraTreeNode n) AfterCollapse?.Invoke(this, new NodeEventArgs(n));
        }

        protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnBeforeLabelEdit(e);
            if (e.CancelEdit || !(e.Node is UltraTreeNode n)) return;
            if (n.OverrideOrNull != null && n.OverrideOrNull.LabelEdit == DefaultableBoolean.False) { e.CancelEdit = true; return; }
            var ce = new CancelableNodeEventArgs(n);
            BeforeLabelEdit?.Invoke(this, ce);
            if (ce.Cancel) e.CancelEdit = true;
        }

        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnAfterLabelEdit(e);
            if (e.CancelEdit || e.Label == null || !(e.Node is UltraTreeNode n)) return;
            n.Text = e.Label;
            AfterLabelEdit?.Invoke(this, new NodeEventArgs(n));
            // A handler that changed the text again keeps its text.
            if (n.Text != e.Label) e.CancelEdit = true;
        }

        // ------------------------------------------------------------ ISupportInitialize

        public void BeginInit() { m_initCount++; }

        public void EndInit()
        {
            if (m_initCount > 0) m_initCount--;
            if (m_initCount == 0) { ApplyOverride(); RebuildImages(); }
        }

        // ------------------------------------------------------------ internals

        private void OnOverrideChanged(object sender, EventArgs e) => ApplyOverride();

        private void ApplyOverride()
        {
            if (m_override == null) return;
            LabelEdit = m_override.LabelEdit == DefaultableBoolean.True;
            if (m_override.ItemHeight > 0) ItemHeight = m_override.ItemHeight;
        }

        /// <summary>Forgets the shown images and shows every node's LeftImages again.</summary>
        private void RebuildImages()
        {
            if (m_display != null)
            {
                m_display.Images.Clear();
                m_display.ImageSize = m_leftImagesSize;
                m_display.Images.Add(Blank());
                m_displayIndex.Clear();
            }
            if (m_initCount > 0) return;
            foreach (UltraTreeNode n in m_nodes) n.RefreshImagesDeep();
        }

        private Bitmap Blank() => new Bitmap(m_leftImagesSize.Width, m_leftImagesSize.Height, PixelFormat.Format32bppArgb);

        private void EnsureDisplayList()
        {
            if (m_display != null) return;
            m_display = new ImageList { ColorDepth = ColorDepth.Depth32Bit, ImageSize = m_leftImagesSize };
            m_display.Images.Add(Blank());
            base.ImageList = m_display;
            base.ImageIndex = 0;
            base.SelectedImageIndex = 0;
        }

        /// <summary>Index in the shown image list for the node's LeftImages (0: none; -1: nothing to set).</summary>
        internal int DisplayImageIndex(UltraTreeNode node)
        {
            var images = new List<Image>();
            ImagesCollection left = node.LeftImagesOrNull;
            if (left != null)
                foreach (object o in left)
                {
                    Image img = ImageResolverPublic(o);
                    if (img != null) images.Add(img);
                }
            if (images.Count == 0) return m_display == null ? -1 : 0;
            EnsureDisplayList();
            var keyParts = new List<string>();
            foreach (Image img in images) keyParts.Add(ContentKey(img));
            string key = string.Join("|", keyParts);
            if (m_displayIndex.TryGetValue(key, out int idx)) return idx;
            m_display.Images.Add(Compose(images));
            idx = m_display.Images.Count - 1;
            m_displayIndex[key] = idx;
            return idx;
        }

        private Image ImageResolverPublic(object o)
        {
            switch (o)
            {
                case null: return null;
                case Image img: return img;
                case Icon ico: return ico.ToBitmap();
                case string k: return m_imageList != null && m_imageList.Images.ContainsKey(k) ? m_imageList.Images[k] : null;
                default:
                    try
                    {
                        int i = Convert.ToInt32(o);
                        return m_imageList != null && i >= 0 && i < m_imageList.Images.Count ? m_imageList.Images[i] : null;
                    }
                    catch (Exception) { return null; }
            }
        }

        private Bitmap Compose(List<Image> images)
        {
            Size s = m_leftImagesSize;
            var bmp = new Bitmap(s.Width, s.Height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                g.DrawImage(images[0], new Rectangle(0, 0, s.Width, s.Height));
                int w = Math.Max(1, s.Width / 2), h = Math.Max(1, s.Height / 2);
                for (int i = 1; i < images.Count; i++)
                    g.DrawImage(images[i], new Rectangle(s.Width - w, s.Height - h, w, h));
            }
            return bmp;
        }

        /// <summary>A key from the image's pixels (the same picture gives the same key).</summary>
        private static string ContentKey(Image img)
        {
            if (s_imageKeys.TryGetValue(img, out string cached)) return cached;
            string key;
            try
            {
                using (var bmp = new Bitmap(img))
                {
                    unchecked
                    {
                        int hash = 17;
                        int stepX = Math.Max(1, bmp.Width / 64), stepY = Math.Max(1, bmp.Height / 64);
                        for (int y = 0; y < bmp.Height; y += stepY)
                            for (int x = 0; x < bmp.Width; x += stepX)
                                hash = hash * 31 + bmp.GetPixel(x, y).ToArgb();
                        key = bmp.Width + "x" + bmp.Height + ":" + hash.ToString("x8");
                    }
                }
            }
            catch (Exception)
            {
                key = "ref" + RuntimeHelpers.GetHashCode(img);
            }
            try { s_imageKeys.Add(img, key); } catch (ArgumentException) { }
            return key;
        }
    }
}
