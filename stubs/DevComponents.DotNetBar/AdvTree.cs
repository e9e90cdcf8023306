// Stand-in for DevComponents DotNetBar, written from the project's callers: the AdvTree tree
// (DevComponents.AdvTree), built on the Windows Forms TreeView. A node shows its first cell's text
// followed by the text of its other cells.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace DevComponents.AdvTree
{
    public enum eTreeAction { Code, Mouse, Keyboard, Expand, Collapse, Application }
    public enum eMultiSelectRule { SameParent, AnyNode, NavigationOnly }
    public enum eNodeExpandVisibility { Auto, Visible, Hidden }
    public enum eExpandButtonType { Rectangle, Ellipse, Triangle, Image }

    public class AdvTreeNodeEventArgs : EventArgs
    {
        public AdvTreeNodeEventArgs(eTreeAction action, Node node) { Action = action; Node = node; }
        public eTreeAction Action { get; }
        public Node Node { get; }
    }
    public class AdvTreeNodeCancelEventArgs : AdvTreeNodeEventArgs
    {
        public AdvTreeNodeCancelEventArgs(eTreeAction action, Node node) : base(action, node) { }
        public bool Cancel { get; set; }
    }
    public class AdvTreeMultiNodeCancelEventArgs : AdvTreeNodeCancelEventArgs
    {
        public AdvTreeMultiNodeCancelEventArgs(eTreeAction action, Node[] nodes) : base(action, nodes.Length > 0 ? nodes[0] : null) { Nodes = nodes; }
        public Node[] Nodes { get; }
    }
    public class TreeNodeMouseEventArgs : MouseEventArgs
    {
        public TreeNodeMouseEventArgs(Node node, MouseEventArgs e) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { Node = node; }
        public Node Node { get; }
    }
    public class CellEditEventArgs : EventArgs
    {
        public CellEditEventArgs(Cell cell, eTreeAction action, string newText) { Cell = cell; Action = action; NewText = newText; }
        public Cell Cell { get; }
        public eTreeAction Action { get; }
        public string NewText { get; set; }
        public bool Cancel { get; set; }
        public bool IsEditorValueChange { get; set; }
    }
    public class TreeDragFeedbackEventArgs : EventArgs
    {
        public TreeDragFeedbackEventArgs(Node parentNode, int insertPosition, Node dragNode, DragDropEffects effect)
        { ParentNode = parentNode; InsertPosition = insertPosition; DragNode = dragNode; Effect = effect; }
        public Node ParentNode { get; set; }
        public int InsertPosition { get; set; }
        public Node DragNode { get; }
        public DragDropEffects Effect { get; set; }
        public bool AllowDrop { get; set; } = true;
    }
    public delegate void AdvTreeNodeEventHandler(object sender, AdvTreeNodeEventArgs e);
    public delegate void AdvTreeNodeCancelEventHandler(object sender, AdvTreeNodeCancelEventArgs e);
    public delegate void AdvTreeMultiNodeCancelEventHandler(object sender, AdvTreeMultiNodeCancelEventArgs e);
    public delegate void TreeNodeMouseEventHandler(object sender, TreeNodeMouseEventArgs e);
    public delegate void CellEditEventHandler(object sender, CellEditEventArgs e);
    public delegate void TreeDragFeedbackEventHander(object sender, TreeDragFeedbackEventArgs e);

    public class NodeConnector
    {
        public NodeConnector() { }
        /// <summary>
        /// This stub ignores the connector type argument, and LineColor and LineWidth are only
        /// stored because the TreeView draws its own lines; DotNetBar's AdvTree draws node
        /// connectors from these settings.
        /// </summary>
        public NodeConnector(int lineWidth, eNodeConnectorType type) { LineWidth = lineWidth; }
        public Color LineColor { get; set; }
        public int LineWidth { get; set; } = 1;
    }
    public enum eNodeConnectorType { Line, Curve }

    /// <summary>A column of the tree; stored and shown as the nodes' extra cells.</summary>
    public class ColumnHeader : Component
    {
        public ColumnHeader() { }
        public ColumnHeader(string text) { Text = text; }
        public string Name { get; set; }
        public string Text { get; set; }
        public ColumnWidth Width { get; } = new ColumnWidth();
        public bool Visible { get; set; } = true;
    }
    public class ColumnWidth { public int Absolute { get; set; } = 100; public int Relative { get; set; } }
    public class ColumnHeaderCollection : Collection<ColumnHeader>
    {
        public void AddRange(ColumnHeader[] columns) { foreach (ColumnHeader c in columns) Add(c); }
        public ColumnHeader this[string name] { get { foreach (ColumnHeader c in this) if (c.Name == name) return c; return null; } }
    }

    public class Cell
    {
        private string _text = "";
        public Cell() { }
        public Cell(string text) { _text = text ?? ""; }
        public Cell(string text, ElementStyle style) : this(text) { StyleNormal = style; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public ElementStyle StyleNormal { get; set; }
        /// <summary>
        /// Cell-level Editable, Enabled and Image are only stored in this stub: label editing
        /// checks Node.Editable, and no per-cell image or disabled look is shown, whereas DotNetBar
        /// applies these to each cell.
        /// </summary>
        public bool Editable { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public Image Image { get; set; }
        public Node Parent { get; internal set; }
        public string Text { get { return _text; } set { _text = value ?? ""; Parent?.UpdateDisplay(); } }
    }

    public class CellCollection : Collection<Cell>
    {
        private readonly Node _node;
        internal CellCollection(Node node) { _node = node; }
        public Cell this[string name] { get { foreach (Cell c in this) if (c.Name == name) return c; return null; } }
        public void AddRange(Cell[] cells) { foreach (Cell c in cells) Add(c); }
        protected override void InsertItem(int index, Cell item) { base.InsertItem(index, item); item.Parent = _node; _node.UpdateDisplay(); }
        protected override void RemoveItem(int index) { if (index == 0) return; base.RemoveItem(index); _node.UpdateDisplay(); }
        protected override void SetItem(int index, Cell item) { base.SetItem(index, item); item.Parent = _node; _node.UpdateDisplay(); }
        protected override void ClearItems() { while (Count > 1) base.RemoveItem(Count - 1); _node.UpdateDisplay(); }
    }

    /// <summary>The nodes of a tree or of a node, over the TreeView's own collection.</summary>
    public class NodeCollection : IList<Node>, IList
    {
        private readonly TreeNodeCollection _inner;
        internal NodeCollection(TreeNodeCollection inner) { _inner = inner; }
        public int Count => _inner.Count;
        public Node this[int index] { get { return (Node)_inner[index]; } set { _inner.RemoveAt(index); _inner.Insert(index, value); } }
        public Node this[string name] { get { return (Node)_inner[name]; } }
        public int Add(Node node) { return _inner.Add(node); }
        public void AddRange(Node[] nodes) { _inner.AddRange(nodes); }
        public void Insert(int index, Node node) { _inner.Insert(index, node); }
        public int Add(Node node, eTreeAction action) { return Add(node); }
        public void Insert(int index, Node node, eTreeAction action) { Insert(index, node); }
        public void Remove(Node node) { _inner.Remove(node); }
        public void RemoveAt(int index) { _inner.RemoveAt(index); }
        public void Clear() { _inner.Clear(); }
        public bool Contains(Node node) { return _inner.Contains(node); }
        public int IndexOf(Node node) { return _inner.IndexOf(node); }
        public Node[] Find(string name, bool searchAllChildren)
        {
            TreeNode[] found = _inner.Find(name, searchAllChildren);
            var r = new Node[found.Length];
            for (int i = 0; i < found.Length; i++) r[i] = (Node)found[i];
            return r;
        }
        /// <summary>Puts the nodes in order: by text, or by the comparer.</summary>
        public void Sort() { Sort(null); }
        public void Sort(IComparer comparer)
        {
            var list = new List<TreeNode>();
            foreach (TreeNode n in _inner) list.Add(n);
            if (comparer != null) list.Sort((a, b) => comparer.Compare(a, b));
            else list.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.CurrentCulture));
            _inner.Clear();
            _inner.AddRange(list.ToArray());
        }
        public void CopyTo(Node[] array, int index) { _inner.CopyTo(array, index); }
        public IEnumerator<Node> GetEnumerator() { foreach (TreeNode n in _inner) if (n is Node node) yield return node; }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
        bool ICollection<Node>.IsReadOnly => false;
        void ICollection<Node>.Add(Node item) { Add(item); }
        bool ICollection<Node>.Remove(Node item) { bool had = Contains(item); Remove(item); return had; }
        object IList.this[int index] { get { return this[index]; } set { this[index] = (Node)value; } }
        bool IList.IsFixedSize => false;
        bool IList.IsReadOnly => false;
        int IList.Add(object value) { return Add((Node)value); }
        bool IList.Contains(object value) { return value is Node n && Contains(n); }
        int IList.IndexOf(object value) { return value is Node n ? IndexOf(n) : -1; }
        void IList.Insert(int index, object value) { Insert(index, (Node)value); }
        void IList.Remove(object value) { if (value is Node n) Remove(n); }
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        void ICollection.CopyTo(Array array, int index) { ((ICollection)_inner).CopyTo(array, index); }
    }

    /// <summary>A node with cells and child nodes.</summary>
    public class Node : TreeNode
    {
        private Image _image;
        private bool _enabled = true;
        public Node() { Cells = new CellCollection(this); Cells.Add(new Cell()); }
        public Node(string text) : this() { Text = text; }
        public Node(string text, ElementStyle style) : this(text) { Style = style; }

        public CellCollection Cells { get; }
        public new NodeCollection Nodes => new NodeCollection(base.Nodes);
        public new Node Parent => base.Parent as Node;
        public new Node NextNode => base.NextNode as Node;
        public new Node PrevNode => base.PrevNode as Node;
        public new Node FirstNode => base.FirstNode as Node;
        public new Node LastNode => base.LastNode as Node;
        public AdvTree TreeControl => TreeView as AdvTree;
        public new string Text { get { return Cells[0].Text; } set { Cells[0].Text = value; } }
        public ElementStyle Style { get; set; }
        public bool CheckBoxVisible { get; set; }
        public bool Selectable { get; set; } = true;
        public bool Editable { get; set; } = true;
        public bool DragDropEnabled { get; set; } = true;
        private eNodeExpandVisibility _expandVisibility;
        /// <summary>Visible shows the expand button before the children are loaded (in BeforeExpand).</summary>
        public eNodeExpandVisibility ExpandVisibility
        {
            get { return _expandVisibility; }
            set
            {
                _expandVisibility = value;
                RemovePlaceholder();
                if (value == eNodeExpandVisibility.Visible && base.Nodes.Count == 0) base.Nodes.Add(new Placeholder());
            }
        }
        internal void RemovePlaceholder()
        {
            for (int i = base.Nodes.Count - 1; i >= 0; i--) if (base.Nodes[i] is Placeholder) base.Nodes.RemoveAt(i);
        }
        private sealed class Placeholder : TreeNode { }
        public bool HasChildNodes => base.Nodes.Count > 0;
        /// <summary>A control shown for the node; kept, the node shows its text.</summary>
        public Control HostedControl { get; set; }
        /// <summary>Kept; a TreeView shows every node it holds.</summary>
        public bool Visible { get; set; } = true;
        public bool Enabled { get { return _enabled; } set { _enabled = value; ForeColor = value ? Color.Empty : SystemColors.GrayText; } }
        public bool Expanded
        {
            get { return IsExpanded; }
            set { if (value) Expand(); else Collapse(); }
        }
        public Image Image
        {
            get { return _image; }
            set { _image = value; TreeControl?.ShowImage(this); }
        }
        public void Remove(eTreeAction action) { Remove(); }
        public void Expand(eTreeAction action) { Expand(); }
        /// <summary>Expands the node; a node with no children yet raises the tree's BeforeExpand too, so its handler can load them.</summary>
        public new void Expand()
        {
            AdvTree tree = TreeControl;
            if (tree == null || base.Nodes.Count > 0) { base.Expand(); return; }
            var e = new TreeViewCancelEventArgs(this, false, TreeViewAction.Expand);
            tree.RaiseBeforeExpand(e);
            if (e.Cancel || base.Nodes.Count == 0) return;
            tree.ExpandingLoaded = this;
            try { base.Expand(); } finally { tree.ExpandingLoaded = null; }
        }
        /// <summary>Starts editing the node's text, also where the tree does not edit on a click.</summary>
        public new void BeginEdit()
        {
            AdvTree tree = TreeControl;
            if (tree == null) return;
            tree.EditOnce();
            base.BeginEdit();
        }

        internal void UpdateDisplay()
        {
            if (Cells == null || Cells.Count == 0) return;
            string t = Markup.Plain(Cells[0].Text);
            for (int i = 1; i < Cells.Count; i++) t += "    " + Markup.Plain(Cells[i].Text);
            base.Text = t;
        }
    }

    /// <summary>A tree that shows its nodes, expands, selects, edits labels and drags nodes.</summary>
    public class AdvTree : TreeView, ISupportInitialize
    {
        private readonly List<Node> _selected = new List<Node>();
        public AdvTree() { HideSelection = false; }

        public new event AdvTreeNodeCancelEventHandler BeforeExpand;
        public new event AdvTreeNodeEventHandler AfterExpand;
        public new event AdvTreeNodeCancelEventHandler BeforeCollapse;
        public new event AdvTreeNodeEventHandler AfterCollapse;
        public new event AdvTreeNodeEventHandler AfterSelect;
        public event AdvTreeNodeCancelEventHandler BeforeNodeSelect;
        public event AdvTreeNodeEventHandler AfterNodeSelect;
        public event AdvTreeNodeEventHandler SelectionChanged;
        public event CellEditEventHandler BeforeCellEdit;
        public event CellEditEventHandler AfterCellEdit;
        public event AdvTreeMultiNodeCancelEventHandler BeforeNodeDragStart;
        public event TreeDragFeedbackEventHander NodeDragFeedback;
        public event AdvTreeNodeEventHandler AfterNodeDrop;
        public event TreeNodeMouseEventHandler NodeDoubleClick;
        public event TreeNodeMouseEventHandler NodeClick;
        public event TreeNodeMouseEventHandler NodeMouseDown;

        public new NodeCollection Nodes => new NodeCollection(base.Nodes);
        public ColumnHeaderCollection Columns { get; } = new ColumnHeaderCollection();
        public ElementStyleCollection Styles { get; } = new ElementStyleCollection();
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle NodeStyle { get; set; }
        public NodeConnector NodesConnector { get; set; }
        public NodeConnector LinkConnector { get; set; }
        public NodeConnector RootConnector { get; set; }
        public string LicenseKey { get; set; }
        /// <summary>
        /// ColumnsVisible, GridColumnLines, SelectionBox and MultiNodeDragCountVisible are only
        /// stored here, so no header row, grid lines, selection box or drag count is drawn, unlike
        /// DotNetBar's AdvTree, which draws them when set.
        /// </summary>
        public bool ColumnsVisible { get; set; }
        public bool GridColumnLines { get; set; }
        public bool MultiNodeDragCountVisible { get; set; }
        public bool MultiNodeDragDropAllowed { get; set; }
        public bool SelectionBox { get; set; }
        public bool SelectionFocusAware { get; set; }
        public bool MultiSelect { get; set; }
        /// <summary>
        /// In this stub only Ctrl+click adds to a multi-selection and MultiSelectRule is never
        /// checked, so nodes under different parents can be selected together even with SameParent.
        /// </summary>
        public eMultiSelectRule MultiSelectRule { get; set; }
        public bool DragDropEnabled { get; set; } = true;
        public bool DragDropNodeCopyEnabled { get; set; }
        private bool _cellEdit, _editOnce;
        public bool CellEdit { get { return _cellEdit; } set { _cellEdit = value; LabelEdit = value; } }
        internal void EditOnce() { if (!LabelEdit) { _editOnce = true; LabelEdit = true; } }
        public eExpandButtonType ExpandButtonType { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public IList<Node> SelectedNodes => _selected;

        public void BeginInit() { }
        public void EndInit() { }
        public void RecalcLayout() { Refresh(); }
        private bool _suspended;
        /// <summary>While true, the tree does not redraw (BeginUpdate/EndUpdate).</summary>
        public bool SuspendPaint
        {
            get { return _suspended; }
            set { if (value == _suspended) return; _suspended = value; if (value) BeginUpdate(); else EndUpdate(); }
        }

        public new Node SelectedNode
        {
            // A node taken out of the tree (Nodes.Clear, Remove) is no longer the selection.
            get { var n = base.SelectedNode as Node; return n != null && n.TreeView == this ? n : null; }
            set { base.SelectedNode = value; if (value == null) SetSelection(null, false); }
        }
        public new Node GetNodeAt(Point p) { return base.GetNodeAt(p) as Node; }
        public new Node GetNodeAt(int x, int y) { return base.GetNodeAt(x, y) as Node; }
        /// <summary>Selects a node (Nothing clears the selection).</summary>
        public void SelectNode(Node node, eTreeAction action)
        {
            SelectedNode = node;
        }
        /// <summary>The node at that position when the expanded nodes are counted top to bottom.</summary>
        public Node GetNodeByFlatIndex(int index)
        {
            int i = 0;
            for (TreeNode n = base.Nodes.Count > 0 ? base.Nodes[0] : null; n != null; n = n.NextVisibleNode)
                if (i++ == index) return n as Node;
            return null;
        }
        public Node FindNodeByName(string name) { Node[] f = Nodes.Find(name, true); return f.Length > 0 ? f[0] : null; }
        public Node FindNodeByText(string text) { return FindText(Nodes, text); }
        /// <summary>The next node after startFromNode (top to bottom, children first) whose text matches; Nothing starts at the top.</summary>
        public Node FindNodeByText(string text, Node startFromNode, bool ignoreCase)
        {
            bool passed = startFromNode == null;
            var pending = new Stack<Node>();
            for (int i = Nodes.Count - 1; i >= 0; i--) pending.Push(Nodes[i]);
            while (pending.Count > 0)
            {
                Node n = pending.Pop();
                if (passed && string.Equals(n.Text, text, ignoreCase ? StringComparison.CurrentCultureIgnoreCase : StringComparison.CurrentCulture)) return n;
                if (n == startFromNode) passed = true;
                for (int i = n.Nodes.Count - 1; i >= 0; i--) pending.Push(n.Nodes[i]);
            }
            return null;
        }
        private static Node FindText(NodeCollection nodes, string text)
        {
            foreach (Node n in nodes)
            {
                if (n.Text == text) return n;
                Node f = FindText(n.Nodes, text);
                if (f != null) return f;
            }
            return null;
        }

        /// <summary>Shows a node's own image through the tree's image list.</summary>
        internal void ShowImage(Node n)
        {
            if (n.Image == null) return;
            if (ImageList == null) ImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
            string key = "img" + n.Image.GetHashCode();
            if (!ImageList.Images.ContainsKey(key)) ImageList.Images.Add(key, n.Image);
            n.ImageKey = key; n.SelectedImageKey = key;
        }

        private static eTreeAction Act(TreeViewAction a)
        {
            return a == TreeViewAction.ByMouse ? eTreeAction.Mouse : a == TreeViewAction.ByKeyboard ? eTreeAction.Keyboard : eTreeAction.Code;
        }

        /// <summary>The node whose children its BeforeExpand has just loaded: the expand that follows raises no second BeforeExpand.</summary>
        internal Node ExpandingLoaded;
        internal void RaiseBeforeExpand(TreeViewCancelEventArgs e) { OnBeforeExpand(e); }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            if (e.Node == ExpandingLoaded) return;
            (e.Node as Node)?.RemovePlaceholder();
            var a = new AdvTreeNodeCancelEventArgs(Act(e.Action), e.Node as Node);
            BeforeExpand?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnAfterExpand(TreeViewEventArgs e) { AfterExpand?.Invoke(this, new AdvTreeNodeEventArgs(Act(e.Action), e.Node as Node)); }
        protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
        {
            var a = new AdvTreeNodeCancelEventArgs(Act(e.Action), e.Node as Node);
            BeforeCollapse?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnAfterCollapse(TreeViewEventArgs e) { AfterCollapse?.Invoke(this, new AdvTreeNodeEventArgs(Act(e.Action), e.Node as Node)); }

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            var n = e.Node as Node;
            var a = new AdvTreeNodeCancelEventArgs(Act(e.Action), n);
            if (n != null && !n.Selectable) a.Cancel = true;
            BeforeNodeSelect?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            SetSelection(e.Node as Node, MultiSelect && (ModifierKeys & Keys.Control) != 0);
            var a = new AdvTreeNodeEventArgs(Act(e.Action), e.Node as Node);
            AfterNodeSelect?.Invoke(this, a);
            AfterSelect?.Invoke(this, a);
            SelectionChanged?.Invoke(this, a);
        }

        private void SetSelection(Node n, bool add)
        {
            foreach (Node s in _selected.ToArray()) if (s.TreeView == this) s.BackColor = Color.Empty;
            if (!add) _selected.Clear();
            if (n != null && !_selected.Contains(n)) _selected.Add(n);
            if (_selected.Count > 1) foreach (Node s in _selected.ToArray()) s.BackColor = SystemColors.GradientInactiveCaption;
        }

        protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
        {
            var n = e.Node as Node;
            if (n == null) return;
            var a = new CellEditEventArgs(n.Cells[0], eTreeAction.Mouse, n.Text);
            BeforeCellEdit?.Invoke(this, a);
            e.CancelEdit = a.Cancel || !n.Editable;
            base.OnBeforeLabelEdit(e);
        }
        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnAfterLabelEdit(e);
            if (_editOnce) { _editOnce = false; LabelEdit = _cellEdit; }
            var n = e.Node as Node;
            if (n == null || e.Label == null) return;
            var a = new CellEditEventArgs(n.Cells[0], eTreeAction.Mouse, e.Label);
            AfterCellEdit?.Invoke(this, a);
            e.CancelEdit = true;
            if (!a.Cancel) n.Text = a.NewText;
        }

        protected override void OnNodeMouseDoubleClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseDoubleClick(e);
            if (e.Node is Node n) NodeDoubleClick?.Invoke(this, new TreeNodeMouseEventArgs(n, e));
        }
        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseClick(e);
            if (e.Node is Node n) NodeClick?.Invoke(this, new TreeNodeMouseEventArgs(n, e));
        }
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Node n = GetNodeAt(e.Location);
            if (n != null) NodeMouseDown?.Invoke(this, new TreeNodeMouseEventArgs(n, e));
        }

        // ---- dragging nodes ----
        private Node _dragNode;
        protected override void OnItemDrag(ItemDragEventArgs e)
        {
            base.OnItemDrag(e);
            var n = e.Item as Node;
            if (n == null || !DragDropEnabled || !n.DragDropEnabled) return;
            Node[] nodes = _selected.Contains(n) && MultiNodeDragDropAllowed ? _selected.ToArray() : new[] { n };
            var a = new AdvTreeMultiNodeCancelEventArgs(eTreeAction.Mouse, nodes);
            BeforeNodeDragStart?.Invoke(this, a);
            if (a.Cancel) return;
            // Even when every selected node goes to BeforeNodeDragStart, only this one node is
            // moved or copied on drop in this stub; DotNetBar's AdvTree drops all the dragged
            // nodes.
            _dragNode = n;
            try { DoDragDrop(n, DragDropEffects.Move | DragDropEffects.Copy); }
            finally { _dragNode = null; }
        }
        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            if (_dragNode == null) return;
            Node target = GetNodeAt(PointToClient(new Point(e.X, e.Y)));
            var f = new TreeDragFeedbackEventArgs(target?.Parent, target == null ? -1 : target.Index, _dragNode,
                DragDropNodeCopyEnabled && (e.KeyState & 8) != 0 ? DragDropEffects.Copy : DragDropEffects.Move);
            NodeDragFeedback?.Invoke(this, f);
            e.Effect = f.AllowDrop && target != null && target != _dragNode ? f.Effect : DragDropEffects.None;
        }
        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            if (_dragNode == null || e.Effect == DragDropEffects.None) return;
            Node target = GetNodeAt(PointToClient(new Point(e.X, e.Y)));
            if (target == null || target == _dragNode) return;
            for (TreeNode p = target; p != null; p = p.Parent) if (p == _dragNode) return;
            Node moved = e.Effect == DragDropEffects.Copy ? (Node)_dragNode.Clone() : _dragNode;
            if (moved == _dragNode) moved.Remove();
            // ParentNode and InsertPosition set by a NodeDragFeedback handler are not used here:
            // the node always lands just after the node under the pointer, as its sibling, whereas
            // DotNetBar places it where the handler's values say, which can make it a child.
            TreeNodeCollection into = target.Parent == null ? base.Nodes : ((TreeNode)target.Parent).Nodes;
            into.Insert(target.Index + 1, moved);
            AfterNodeDrop?.Invoke(this, new AdvTreeNodeEventArgs(eTreeAction.Mouse, moved));
        }
    }
}

namespace DevComponents.AdvTree.Enumerations
{
    /// <summary>The same actions, as one caller names them (Enumerations.eTreeAction).</summary>
    public enum eTreeAction { Code, Mouse, Keyboard, Expand, Collapse, Application }
}
