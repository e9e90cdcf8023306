// Stand-in for DevComponents DotNetBar, written from the project's callers: the TreeGX diagram
// (DevComponents.Tree), shown as a tree on top of the AdvTree stand-in.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.Tree
{
    public enum eCornerType { Square, Rounded, Diagonal }
    public enum eStyleBorderType { None, Solid, Dash, Dot }
    public enum eNodeExpandVisibility { Auto, Visible, Hidden }
    public enum eColorSchemePart { None, BarBackground, BarBackground2, ItemBackground, ItemBackground2, ItemText, PanelBackground, PanelBackground2, PanelBorder, PanelText }

    /// <summary>Look of a diagram node; stored.</summary>
    public class ElementStyle : System.ComponentModel.Component
    {
        public string Name { get; set; }
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public int BackColorGradientAngle { get; set; }
        public Color BorderColor { get; set; }
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int CornerDiameter { get; set; }
        public eCornerType CornerType { get; set; }
        public Font Font { get; set; }
        public int PaddingBottom { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
        public Color TextColor { get; set; }
    }
    public class ElementStyleCollection : System.Collections.ObjectModel.Collection<ElementStyle> { }

    public class NodeConnector
    {
        public Color LineColor { get; set; }
        public int LineWidth { get; set; } = 1;
    }

    public class TreeGXNodeEventArgs : EventArgs
    {
        public TreeGXNodeEventArgs(Node node) { Node = node; }
        public Node Node { get; }
    }
    public class TreeGXNodeCancelEventArgs : TreeGXNodeEventArgs
    {
        public TreeGXNodeCancelEventArgs(Node node) : base(node) { }
        public bool Cancel { get; set; }
    }
    public class TreeGXNodeMouseEventArgs : MouseEventArgs
    {
        public TreeGXNodeMouseEventArgs(Node node, MouseEventArgs e) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { Node = node; }
        public Node Node { get; }
    }

    /// <summary>A diagram node; its links to other nodes are kept.</summary>
    public class Node : AdvTree.Node
    {
        private ElementStyle _style;
        public Node() { }
        public Node(string text) : base(text) { }
        public new ElementStyle Style
        {
            get { return _style; }
            set { _style = value; if (value != null && !value.TextColor.IsEmpty) ForeColor = value.TextColor; if (value?.Font != null) NodeFont = value.Font; }
        }
        public new eNodeExpandVisibility ExpandVisibility
        {
            get { return (eNodeExpandVisibility)base.ExpandVisibility; }
            set { base.ExpandVisibility = (AdvTree.eNodeExpandVisibility)value; }
        }
        public List<Node> LinkedNodes { get; } = new List<Node>();
        public bool HasLinkedNodes => LinkedNodes.Count > 0;
    }

    /// <summary>The diagram: shows its nodes as a tree, expands them on demand and paints itself for printing.</summary>
    public class TreeGX : AdvTree.AdvTree
    {
        private float _zoom = 1;
        private Font _baseFont;
        public new event EventHandler<TreeGXNodeEventArgs> AfterNodeSelect;
        public new event EventHandler<TreeGXNodeCancelEventArgs> BeforeExpand;
        public new event EventHandler<TreeGXNodeCancelEventArgs> BeforeCollapse;
        public new event EventHandler<TreeGXNodeMouseEventArgs> NodeDoubleClick;
        public new ElementStyleCollection Styles { get; } = new ElementStyleCollection();
        public new ElementStyle NodeStyle { get; set; }
        public new NodeConnector NodesConnector { get; set; }
        /// <summary>
        /// NodesConnector, LinkConnector and RootConnector are only stored, and no lines are drawn
        /// between LinkedNodes. DotNetBar's TreeGX draws connector lines between nodes, including
        /// their links.
        /// </summary>
        public new NodeConnector LinkConnector { get; set; }
        public new NodeConnector RootConnector { get; set; }
        public eColorSchemePart ExpandLineColorSchemePart { get; set; }
        public int CommandBackColorGradientAngle { get; set; }
        public int CommandMouseOverBackColorGradientAngle { get; set; }
        public eColorSchemePart CommandMouseOverBackColor2SchemePart { get; set; }
        public new TreeGXBackgroundStyle BackgroundStyle { get; } = new TreeGXBackgroundStyle();

        /// <summary>The size of the whole tree as drawn.</summary>
        public Size TreeSize
        {
            get
            {
                int w = ClientSize.Width, h = 0;
                for (TreeNode n = base.Nodes.Count > 0 ? base.Nodes[0] : null; n != null; n = n.NextVisibleNode)
                { h = Math.Max(h, n.Bounds.Bottom); w = Math.Max(w, n.Bounds.Right); }
                return new Size(Math.Max(1, w), Math.Max(1, Math.Max(h, ClientSize.Height)));
            }
        }

        /// <summary>
        /// Zoom here only rescales the control's font, starting from the font in use at the first
        /// change. For example, a 9-point font at Zoom 1.5 becomes 13.5 points. A value of zero or
        /// below is ignored. DotNetBar's TreeGX scales the whole drawn diagram instead.
        /// </summary>
        public float Zoom
        {
            get { return _zoom; }
            set
            {
                if (value <= 0) return;
                if (_baseFont == null) _baseFont = Font;
                _zoom = value;
                Font = new Font(_baseFont.FontFamily, _baseFont.Size * value, _baseFont.Style);
            }
        }

        /// <summary>Draws the tree on a graphics surface, into the given bounds when they are given.</summary>
        public void PaintTo(Graphics g, bool background, Rectangle clip)
        {
            Size size = ClientSize;
            using (var bmp = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height)))
            {
                DrawToBitmap(bmp, new Rectangle(Point.Empty, size));
                if (background) g.Clear(BackColor);
                if (clip.IsEmpty) g.DrawImage(bmp, 0, 0);
                else g.DrawImage(bmp, new Rectangle(clip.Location, size));
            }
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            if (e.Node is Node n) AfterNodeSelect?.Invoke(this, new TreeGXNodeEventArgs(n));
        }
        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            var n = e.Node as Node;
            if (n == null || n == ExpandingLoaded) return;
            n.RemovePlaceholder();
            var a = new TreeGXNodeCancelEventArgs(n);
            BeforeExpand?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
        {
            var n = e.Node as Node;
            if (n == null) return;
            var a = new TreeGXNodeCancelEventArgs(n);
            BeforeCollapse?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnNodeMouseDoubleClick(TreeNodeMouseClickEventArgs e)
        {
            if (e.Node is Node n) NodeDoubleClick?.Invoke(this, new TreeGXNodeMouseEventArgs(n, e));
        }
    }

    public class TreeGXBackgroundStyle
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public int BackColorGradientAngle { get; set; }
    }
}
