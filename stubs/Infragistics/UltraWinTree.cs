// Stand-in for Infragistics.Win.UltraWinTree (commercial UI library, not available here): UltraTree
// is a Control hosting a WinForms TreeView; its nodes are UltraTreeNodes (own object model: keyed
// Nodes collections, LeftImages, Expanded, Selected, Visible, Override), each shown by a TreeNode of
// the hosted TreeView, with Infragistics-style SelectedNodes / ActiveNode and events. (Hosting rather
// than deriving keeps Nodes free of TreeView.Nodes, so late-bound Nodes(i) works too.)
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
    /// <summary>
    /// Keeps a node model of its own and mirrors it into the hosted TreeView: a node gets a
    /// TreeNode, tagged back to it, only once its collection is shown and the node is visible, and
    /// each WinForms event of that TreeView is turned by the tree into the matching
    /// Infragistics-style event. Selection, activation and the TreeView's selected node are one and
    /// the same here, so at most one node is ever selected, whereas the real UltraTree keeps an
    /// active node apart from a selection that may hold many nodes.
    /// </summary>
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

        /// <summary>
        /// SelectionType, Sort, HotTracking, ShowExpansionIndicator, NodeDoubleClickAction and the
        /// four appearances are only stored; nothing in this stub reads them, so nodes are neither
        /// sorted nor restyled by them, unlike the real Override.
        /// </summary>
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
            UltraTreeNode n = m_tree.ActiveNode;
            if (n != null) list.Add(n);
            return list;
        }

        public int Count => Current().Count;

        public UltraTreeNode this[int index] => Current()[index];

        /// <summary>Selects the node.</summary>
        public void Add(UltraTreeNode node)
        {
            if (m_fixed != null) { m_fixed.Add(node); return; }
            // Adding to the tree's own collection replaces the one selected node, so AddRange
            // leaves only its last node selected; the real collection adds each node to the
            // selection.
            m_tree.ActiveNode = node;
        }

        public void AddRange(UltraTreeNode[] nodes)
        {
            if (nodes == null || nodes.Length == 0) return;
            foreach (UltraTreeNode n in nodes) Add(n);
        }

        public void Remove(UltraTreeNode node)
        {
            if (m_fixed != null) { m_fixed.Remove(node); return; }
            if (m_tree.ActiveNode == node) m_tree.ActiveNode = null;
        }

        /// <summary>Unselects all.</summary>
        public void Clear()
        {
            if (m_fixed != null) { m_fixed.Clear(); return; }
            m_tree.ActiveNode = null;
        }

        public bool Contains(UltraTreeNode node) => Current().Contains(node);

        public UltraTreeNode[] All => Current().ToArray();

        public IEnumerator<UltraTreeNode> GetEnumerator() => Current().GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => Current().GetEnumerator();
    }

    /// <summary>Child nodes of a tree or node, by position or key.</summary>
    public class TreeNodesCollection : IEnumerable<UltraTreeNode>, IEnumerable
    {
        private readonly List<UltraTreeNode> m_list = new List<UltraTreeNode>();
        private readonly UltraTreeNode m_parentNode;
        private readonly UltraTree m_tree;

        internal TreeNodesCollection(UltraTreeNode parentNode, UltraTree tree)
        {
            m_parentNode = parentNode;
            m_tree = tree;
        }

        /// <summary>The node owning the collection (Nothing for the tree's root nodes).</summary>
        public UltraTreeNode ParentNode => m_parentNode;

        /// <summary>The tree (Nothing while the owning node is in no tree).</summary>
        public UltraTree Control => m_tree ?? m_parentNode?.Control;

        public int Count => m_list.Count;

        public UltraTreeNode this[int index] => m_list[index];

        /// <summary>The node with that key (Nothing when none).</summary>
        public UltraTreeNode this[string key]
        {
            get
            {
                int i = IndexOf(key);
                return i >= 0 ? m_list[i] : null;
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

        public void Add(UltraTreeNode node) => Insert(m_list.Count, node);

        public void AddRange(UltraTreeNode[] nodes)
        {
            if (nodes == null) return;
            Control?.BeginUpdate();
            try { foreach (UltraTreeNode n in nodes) Add(n); }
            finally { Control?.EndUpdate(); }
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
            for (UltraTreeNode p = m_parentNode; p != null; p = p.Parent)
                if (p == node) throw new ArgumentException("A node cannot be added below itself.");
            node.Owner?.Remove(node);
            m_list.Insert(Math.Max(0, Math.Min(index, m_list.Count)), node);
            node.Owner = this;
            node.ParentInternal = m_parentNode;
            if (IsShown) node.AttachDeep();
        }

        public void Remove(UltraTreeNode node)
        {
            int i = m_list.IndexOf(node);
            if (i >= 0) RemoveAt(i);
        }

        public void RemoveAt(int index)
        {
            UltraTreeNode node = m_list[index];
            node.DetachDeep();
            m_list.RemoveAt(index);
            node.Owner = null;
            node.ParentInternal = null;
        }

        public void Clear()
        {
            Control?.BeginUpdate();
            try { while (m_list.Count > 0) RemoveAt(m_list.Count - 1); }
            finally { Control?.EndUpdate(); }
        }

        /// <summary>Position of the node with that key, -1 when none.</summary>
        public int IndexOf(string key)
        {
            if (key == null) return -1;
            for (int i = 0; i < m_list.Count; i++)
                if (string.Equals(m_list[i].Key, key, StringComparison.Ordinal)) return i;
            return -1;
        }

        public int IndexOf(UltraTreeNode node) => m_list.IndexOf(node);

        public bool Exists(string key) => IndexOf(key) >= 0;

        public bool Contains(UltraTreeNode node) => m_list.Contains(node);

        public UltraTreeNode[] All => m_list.ToArray();

        public IEnumerator<UltraTreeNode> GetEnumerator() => m_list.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => m_list.GetEnumerator();

        /// <summary>True when the collection's nodes are shown in a tree (root, or below a shown node).</summary>
        internal bool IsShown => m_tree != null || (m_parentNode != null && m_parentNode.ShownNode != null);

        /// <summary>Where the shown TreeNodes of this collection live.</summary>
        internal TreeNodeCollection ShownCollection => m_tree != null ? m_tree.TreeViewInternal.Nodes : m_parentNode?.ShownNode?.Nodes;

        /// <summary>Position among the shown siblings for the node.</summary>
        internal int ShownIndex(UltraTreeNode node)
        {
            int n = 0;
            foreach (UltraTreeNode s in m_list)
            {
                if (s == node) return n;
                if (s.ShownNode != null) n++;
            }
            return n;
        }
    }

    /// <summary>A node of an UltraTree (key, text, child nodes, images).</summary>
    public class UltraTreeNode
    {
        private string m_key = "";
        private string m_text = "";
        private TreeNodesCollection m_nodes;
        private ImagesCollection m_leftImages;
        private Override m_override;
        private bool m_visible = true;
        private bool m_enabled = true;
        private bool m_expanded;
        private TreeNode m_shown;

        public UltraTreeNode() { }

        public UltraTreeNode(string key) : this(key, key) { }

        public UltraTreeNode(string key, string text)
        {
            m_key = key ?? "";
            m_text = text ?? "";
        }

        internal TreeNodesCollection Owner { get; set; }
        internal UltraTreeNode ParentInternal { get; set; }
        internal TreeNode ShownNode => m_shown;

        /// <summary>The node's key (unique among its siblings).</summary>
        public string Key
        {
            get => m_key;
            set
            {
                string k = value ?? "";
                if (k == m_key) return;
                if (k.Length > 0 && Owner != null && Owner.Exists(k)) throw new ArgumentException("Key already exists: " + k);
                m_key = k;
                if (m_shown != null) m_shown.Name = k;
            }
        }

        public string Text
        {
            get => m_text;
            set
            {
                m_text = value ?? "";
                if (m_shown != null) m_shown.Text = m_text;
            }
        }

        /// <summary>Child nodes (keyed).</summary>
        public TreeNodesCollection Nodes => m_nodes ?? (m_nodes = new TreeNodesCollection(this, null));

        /// <summary>Images shown left of the text (Images, or indexes/keys into the tree's ImageList).</summary>
        public ImagesCollection LeftImages
        {
            get
            {
                if (m_leftImages == null)
                {
                    m_leftImages = new ImagesCollection();
                    m_leftImages.Changed += (s, e) => RefreshImage();
                }
                return m_leftImages;
            }
        }

        internal ImagesCollection LeftImagesOrNull => m_leftImages;

        public bool Expanded
        {
            get => m_shown != null ? m_shown.IsExpanded : m_expanded;
            set
            {
                m_expanded = value;
                if (m_shown == null) return;
                if (value) m_shown.Expand(); else m_shown.Collapse();
            }
        }

        /// <summary>True when this is the tree's selected node; True selects it.</summary>
        public bool Selected
        {
            get => Control != null && Control.ActiveNode == this;
            set
            {
                UltraTree tree = Control;
                if (tree == null) return;
                if (value) tree.ActiveNode = this;
                else if (tree.ActiveNode == this) tree.ActiveNode = null;
            }
        }

        public bool IsActive => Selected;

        public UltraTreeNode Parent => ParentInternal;

        /// <summary>The tree holding the node (Nothing while in none).</summary>
        public UltraTree Control => Owner?.Control;

        /// <summary>The collection holding the node.</summary>
        public TreeNodesCollection ParentNodesCollection => Owner;

        public int Index => Owner?.IndexOf(this) ?? -1;

        public int Level => ParentInternal == null ? 0 : ParentInternal.Level + 1;

        public UltraTreeNode RootNode
        {
            get
            {
                UltraTreeNode n = this;
                while (n.ParentInternal != null) n = n.ParentInternal;
                return n;
            }
        }

        public bool IsRootLevelNode => ParentInternal == null;

        public bool HasNodes => m_nodes != null && m_nodes.Count > 0;

        /// <summary>Texts from the root down, joined by the tree's PathSeparator.</summary>
        public string FullPath
        {
            get
            {
                string sep = Control?.PathSeparator ?? "\\";
                return ParentInternal == null ? m_text : ParentInternal.FullPath + sep + m_text;
            }
        }

        public object Tag { get; set; }

        public object DataKey { get; set; }

        /// <summary>False: the node (and those below) is not shown.</summary>
        public bool Visible
        {
            get => m_visible;
            set
            {
                if (m_visible == value) return;
                m_visible = value;
                if (!value) DetachDeep();
                else if (Owner != null && Owner.IsShown) AttachDeep();
            }
        }

        /// <summary>False: shown grey.</summary>
        public bool Enabled
        {
            get => m_enabled;
            set
            {
                m_enabled = value;
                if (m_shown != null) m_shown.ForeColor = value ? Color.Empty : SystemColors.GrayText;
            }
        }

        public Override Override
        {
            get => m_override ?? (m_override = new Override());
            set => m_override = value;
        }

        internal Override OverrideOrNull => m_override;

        /// <summary>Designer marker (no effect).</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ForceApplyResources { get; set; }

        /// <summary>Takes the node out of its collection.</summary>
        public void Remove() => Owner?.Remove(this);

        /// <summary>Scrolls so that the node is seen (expanding its parents).</summary>
        public void BringIntoView() => m_shown?.EnsureVisible();

        public void EnsureVisible() => m_shown?.EnsureVisible();

        /// <summary>Starts editing the text (the tree's Override.LabelEdit must allow it).</summary>
        public void BeginEdit() => m_shown?.BeginEdit();

        public void EndEdit(bool cancel) => m_shown?.EndEdit(cancel);

        /// <summary>Expands this node and all below it.</summary>
        public void ExpandAll()
        {
            Expanded = true;
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.ExpandAll();
        }

        public void CollapseAll()
        {
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.CollapseAll();
            Expanded = false;
        }

        public override string ToString() => m_text;

        // ---------------------------------------------------------------- shown TreeNode

        internal void AttachDeep()
        {
            if (!m_visible || m_shown != null) return;
            TreeNodeCollection target = Owner?.ShownCollection;
            if (target == null) return;
            m_shown = new TreeNode(m_text) { Name = m_key, Tag = this };
            if (!m_enabled) m_shown.ForeColor = SystemColors.GrayText;
            target.Insert(Math.Min(Owner.ShownIndex(this), target.Count), m_shown);
            RefreshImage();
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.AttachDeep();
            if (m_expanded) m_shown.Expand();
        }

        internal void DetachDeep()
        {
            if (m_shown == null) return;
            m_expanded = m_shown.IsExpanded;
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.ForgetShown();
            TreeNode tn = m_shown;
            m_shown = null;
            tn.Remove();
        }

        private void ForgetShown()
        {
            if (m_shown == null) return;
            m_expanded = m_shown.IsExpanded;
            m_shown = null;
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.ForgetShown();
        }

        internal void OnShownTextEdited(string text) { m_text = text ?? ""; }

        internal void OnShownExpandChanged(bool expanded) { m_expanded = expanded; }

        internal void RefreshImage()
        {
            UltraTree tree = Control;
            if (tree == null || m_shown == null) return;
            int idx = tree.DisplayImageIndex(this);
            if (idx < 0) return;
            if (m_shown.ImageIndex != idx) m_shown.ImageIndex = idx;
            if (m_shown.SelectedImageIndex != idx) m_shown.SelectedImageIndex = idx;
        }

        internal void RefreshImagesDeep()
        {
            RefreshImage();
            if (m_nodes != null) foreach (UltraTreeNode n in m_nodes) n.RefreshImagesDeep();
        }
    }

    /// <summary>A tree: a Control hosting a WinForms TreeView that shows the UltraTreeNodes.</summary>
    public class UltraTree : Control, ISupportInitialize
    {
        private readonly InnerTreeView m_tv;
        private readonly TreeNodesCollection m_nodes;
        private readonly SelectedNodesCollection m_selectedNodes;
        private Override m_override;
        private ImageList m_imageList;
        private ImageList m_display;
        private readonly Dictionary<string, int> m_displayIndex = new Dictionary<string, int>();
        private static readonly ConditionalWeakTable<Image, string> s_imageKeys = new ConditionalWeakTable<Image, string>();
        private Size m_leftImagesSize = new Size(16, 16);
        private int m_initCount;
        private UIElementBorderStyle m_borderStyle;

        public UltraTree()
        {
            m_tv = new InnerTreeView(this) { Dock = DockStyle.Fill, HideSelection = false };
            SetStyle(ControlStyles.Selectable, true);
            Controls.Add(m_tv);
            m_nodes = new TreeNodesCollection(null, this);
            m_selectedNodes = new SelectedNodesCollection(this);
            m_tv.KeyDown += (s, e) => OnKeyDown(e);
            m_tv.KeyUp += (s, e) => OnKeyUp(e);
            m_tv.KeyPress += (s, e) => OnKeyPress(e);
            m_tv.Click += (s, e) => OnClick(e);
            m_tv.DoubleClick += (s, e) => OnDoubleClick(e);
            m_tv.MouseDown += (s, e) => OnMouseDown(e);
            m_tv.MouseUp += (s, e) => OnMouseUp(e);
            m_tv.MouseMove += (s, e) => OnMouseMove(e);
            m_tv.MouseClick += (s, e) => OnMouseClick(e);
            m_tv.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            Size = new Size(120, 120);
        }

        internal TreeView TreeViewInternal => m_tv;

        /// <summary>The hosted WinForms TreeView.</summary>
        [Browsable(false)]
        public TreeView TreeView => m_tv;

        // ------------------------------------------------------------ nodes and selection

        /// <summary>Root nodes (keyed).</summary>
        public TreeNodesCollection Nodes => m_nodes;

        /// <summary>The selected nodes.</summary>
        public SelectedNodesCollection SelectedNodes => m_selectedNodes;

        /// <summary>The active (selected) node; setting it selects the node.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UltraTreeNode ActiveNode
        {
            get => m_tv.SelectedNode?.Tag as UltraTreeNode;
            set
            {
                if (value == null) { m_tv.SelectedNode = null; return; }
                if (value.Control != this) throw new ArgumentException("The node does not belong to this tree.");
                if (value.ShownNode != null) m_tv.SelectedNode = value.ShownNode;
            }
        }

        /// <summary>The first shown node.</summary>
        [Browsable(false)]
        public UltraTreeNode TopNode
        {
            get => m_tv.TopNode?.Tag as UltraTreeNode;
            set { if (value?.ShownNode != null) m_tv.TopNode = value.ShownNode; }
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
                if (!n.HasNodes) continue;
                UltraTreeNode f = Find(n.Nodes, key);
                if (f != null) return f;
            }
            return null;
        }

        /// <summary>The node at that point of the control (Nothing when none).</summary>
        public UltraTreeNode GetNodeFromPoint(Point pt) => m_tv.GetNodeAt(pt)?.Tag as UltraTreeNode;

        public UltraTreeNode GetNodeFromPoint(int x, int y) => GetNodeFromPoint(new Point(x, y));

        public void ExpandAll() { foreach (UltraTreeNode n in m_nodes) n.ExpandAll(); }

        public void CollapseAll() { foreach (UltraTreeNode n in m_nodes) n.CollapseAll(); }

        public void BeginUpdate() => m_tv.BeginUpdate();

        public void EndUpdate() => m_tv.EndUpdate();

        // ------------------------------------------------------------ look

        /// <summary>The images node LeftImages may refer to by index or key.</summary>
        public ImageList ImageList
        {
            get => m_imageList;
            set { m_imageList = value; RebuildImages(); }
        }

        /// <summary>
        /// Only stored; image resolution never reads it, unlike the real control, which uses it for
        /// image transparency.
        /// </summary>
        public Color ImageTransparentColor { get; set; } = Color.Transparent;

        /// <summary>Colour of the lines joining the nodes.</summary>
        public Color NodeConnectorColor
        {
            get { try { return GetLineColor(); } catch (Exception) { return SystemColors.ControlDark; } }
            set { try { SetLineColor(value); } catch (Exception) { } }
        }

        private Color GetLineColor() => m_tv.LineColor;

        private void SetLineColor(Color c) { m_tv.LineColor = c; }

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

        public bool HideSelection
        {
            get => m_tv.HideSelection;
            set => m_tv.HideSelection = value;
        }

        public bool ShowRootLines
        {
            get => m_tv.ShowRootLines;
            set => m_tv.ShowRootLines = value;
        }

        public bool ShowLines
        {
            get => m_tv.ShowLines;
            set => m_tv.ShowLines = value;
        }

        public bool Scrollable
        {
            get => m_tv.Scrollable;
            set => m_tv.Scrollable = value;
        }

        public int Indent
        {
            get => m_tv.Indent;
            set => m_tv.Indent = value;
        }

        public string PathSeparator
        {
            get => m_tv.PathSeparator;
            set => m_tv.PathSeparator = value;
        }

        public UIElementBorderStyle BorderStyle
        {
            get => m_borderStyle;
            set
            {
                m_borderStyle = value;
                m_tv.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None
                    : value == UIElementBorderStyle.Solid ? System.Windows.Forms.BorderStyle.FixedSingle
                    : System.Windows.Forms.BorderStyle.Fixed3D;
            }
        }

        /// <summary>
        /// These four are only stored and change nothing on screen in this stub.
        /// </summary>
        public ViewStyle ViewStyle { get; set; }
        public UltraTreeDisplayStyle DisplayStyle { get; set; }
        public Infragistics.Win.Appearance Appearance { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        // ------------------------------------------------------------ events (Infragistics style)

        public event AfterNodeSelectEventHandler AfterSelect;
        public event BeforeNodeSelectEventHandler BeforeSelect;
        public event AfterNodeChangedEventHandler AfterActivate;
        public event BeforeNodeChangedEventHandler BeforeActivate;
        public event AfterNodeChangedEventHandler AfterExpand;
        public event AfterNodeChangedEventHandler AfterCollapse;
        public event BeforeNodeChangedEventHandler BeforeExpand;
        public event BeforeNodeChangedEventHandler BeforeCollapse;
        public event AfterNodeChangedEventHandler AfterLabelEdit;
        public event BeforeNodeChangedEventHandler BeforeLabelEdit;

        internal void RaiseBeforeSelect(TreeViewCancelEventArgs e)
        {
            var node = e.Node?.Tag as UltraTreeNode;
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

        internal void RaiseAfterSelect(TreeViewEventArgs e)
        {
            // Fires on every move of the TreeView's selection and is always followed by
            // AfterActivate for the same node, since this stub has no activation apart from
            // selection.
            AfterSelect?.Invoke(this, new SelectEventArgs(new SelectedNodesCollection(m_selectedNodes.All)));
            if (e.Node?.Tag is UltraTreeNode node) AfterActivate?.Invoke(this, new NodeEventArgs(node));
        }

        internal void RaiseBeforeExpandCollapse(TreeViewCancelEventArgs e, bool expand)
        {
            if (!(e.Node?.Tag is UltraTreeNode n)) return;
            var ce = new CancelableNodeEventArgs(n);
            (expand ? BeforeExpand : BeforeCollapse)?.Invoke(this, ce);
            if (ce.Cancel) e.Cancel = true;
        }

        internal void RaiseAfterExpandCollapse(TreeViewEventArgs e, bool expand)
        {
            if (!(e.Node?.Tag is UltraTreeNode n)) return;
            n.OnShownExpandChanged(expand);
            (expand ? AfterExpand : AfterCollapse)?.Invoke(this, new NodeEventArgs(n));
        }

        internal void RaiseBeforeLabelEdit(NodeLabelEditEventArgs e)
        {
            if (!(e.Node?.Tag is UltraTreeNode n)) return;
            // Of a node's own Override only LabelEdit False is honoured here; a node set to True
            // still cannot be edited unless the tree's Override allows it, and a node's ItemHeight
            // is ignored, whereas the real control resolves each setting from the node's Override
            // before the tree's.
            if (n.OverrideOrNull != null && n.OverrideOrNull.LabelEdit == DefaultableBoolean.False) { e.CancelEdit = true; return; }
            var ce = new CancelableNodeEventArgs(n);
            BeforeLabelEdit?.Invoke(this, ce);
            if (ce.Cancel) e.CancelEdit = true;
        }

        internal void RaiseAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            if (e.CancelEdit || e.Label == null || !(e.Node?.Tag is UltraTreeNode n)) return;
            n.OnShownTextEdited(e.Label);
            AfterLabelEdit?.Invoke(this, new NodeEventArgs(n));
            // A handler that set another text keeps it.
            if (n.Text != e.Label)
            {
                e.CancelEdit = true;
                n.Text = n.Text;
            }
        }

        // ------------------------------------------------------------ the host control

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (m_tv.CanFocus) m_tv.Focus();
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            if (BackColor.A == 255) m_tv.BackColor = BackColor;
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            m_tv.ForeColor = ForeColor;
        }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            m_tv.ContextMenuStrip = ContextMenuStrip;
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
            m_tv.LabelEdit = m_override.LabelEdit == DefaultableBoolean.True;
            if (m_override.ItemHeight > 0) m_tv.ItemHeight = m_override.ItemHeight;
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
            m_tv.ImageList = m_display;
            m_tv.ImageIndex = 0;
            m_tv.SelectedImageIndex = 0;
        }

        /// <summary>Index in the shown image list for the node's LeftImages (0: none; -1: nothing to set).</summary>
        internal int DisplayImageIndex(UltraTreeNode node)
        {
            var images = new List<Image>();
            ImagesCollection left = node.LeftImagesOrNull;
            if (left != null)
                foreach (object o in left)
                {
                    Image img = ResolveImage(o);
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

        private Image ResolveImage(object o)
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

        /// <summary>The hosted TreeView; hands its events to the UltraTree.</summary>
        private sealed class InnerTreeView : TreeView
        {
            private readonly UltraTree m_owner;

            public InnerTreeView(UltraTree owner) { m_owner = owner; }

            protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
            {
                base.OnBeforeSelect(e);
                if (!e.Cancel) m_owner.RaiseBeforeSelect(e);
            }

            protected override void OnAfterSelect(TreeViewEventArgs e)
            {
                base.OnAfterSelect(e);
                m_owner.RaiseAfterSelect(e);
            }

            protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
            {
                base.OnBeforeExpand(e);
                if (!e.Cancel) m_owner.RaiseBeforeExpandCollapse(e, true);
            }

            protected override void OnAfterExpand(TreeViewEventArgs e)
            {
                base.OnAfterExpand(e);
                m_owner.RaiseAfterExpandCollapse(e, true);
            }

            protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
            {
                base.OnBeforeCollapse(e);
                if (!e.Cancel) m_owner.RaiseBeforeExpandCollapse(e, false);
            }

            protected override void OnAfterCollapse(TreeViewEventArgs e)
            {
                base.OnAfterCollapse(e);
                m_owner.RaiseAfterExpandCollapse(e, false);
            }

            protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
            {
                base.OnBeforeLabelEdit(e);
                if (!e.CancelEdit) m_owner.RaiseBeforeLabelEdit(e);
            }

            protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
            {
                base.OnAfterLabelEdit(e);
                m_owner.RaiseAfterLabelEdit(e);
            }
        }
    }
}
