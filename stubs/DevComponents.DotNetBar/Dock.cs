// Stand-in for DevComponents DotNetBar, written from the project's callers: the dock manager,
// its dock sites, bars and dock container items. LoadLayout/SaveLayout use a small XML file:
// <layout><bar name="..." dockside="Right" visible="true" selected="item"><item name="..." visible="true"/></bar></layout>
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace DevComponents.DotNetBar
{
    public class DockTabClosingEventArgs : EventArgs
    {
        public DockTabClosingEventArgs(DockContainerItem item) { DockContainerItem = item; }
        public DockContainerItem DockContainerItem { get; }
        public bool Cancel { get; set; }
        public bool RemoveDockTab { get; set; }
        public eEventSource Source { get; set; }
    }
    public delegate void DockTabClosingEventHandler(object sender, DockTabClosingEventArgs e);

    public class DockTabChangeEventArgs : EventArgs
    {
        public DockTabChangeEventArgs(BaseItem newTab) { NewTab = newTab; }
        public BaseItem NewTab { get; }
        public BaseItem OldTab { get; set; }
        public bool Cancel { get; set; }
        public eEventSource EventSource { get; set; }
    }
    public delegate void DockTabChangeEventHandler(object sender, DockTabChangeEventArgs e);

    /// <summary>A tab of a dock bar that shows a control.</summary>
    public class DockContainerItem : BaseItem
    {
        private Control _control;
        public DockContainerItem() { }
        public DockContainerItem(string name) { Name = name; }
        public DockContainerItem(string name, string text) : base(name, text) { }
        public Size DefaultFloatingSize { get; set; }
        public Size MinimumSize { get; set; }
        public Control Control
        {
            get { return _control; }
            set
            {
                _control = value;
                if (value is PanelDockContainer p) p.DockContainerItem = this;
                (ContainerControl as Bar)?.ShowSelected();
            }
        }
        public bool Selected
        {
            get { return (ContainerControl as Bar)?.SelectedDockContainerItem == this; }
            set { if (value && ContainerControl is Bar b) b.SelectedDockContainerItem = this; }
        }
        public new void Focus() { Selected = true; _control?.Focus(); }

        internal override ToolStripItem CreateView(bool inMenu)
        {
            var b = new ToolStripButton();
            b.Click += (s, e) => { Selected = true; RaiseClick(eEventSource.Mouse); };
            return b;
        }
        internal override void ApplyView(ToolStripItem v)
        {
            base.ApplyView(v);
            if (v is ToolStripButton b) b.Checked = Selected;
        }
        internal override void OnSubItemsChanged() { }
        internal override void OnVisibleChanged() { (ContainerControl as Bar)?.RebuildNow(); }
    }

    /// <summary>The panel that a DockContainerItem shows.</summary>
    public class PanelDockContainer : PanelEx
    {
        public DockContainerItem DockContainerItem { get; set; }
    }

    /// <summary>An edge (or the middle) of the form where bars dock.</summary>
    public class DockSite : Control
    {
        public DockSite() { }
        public DotNetBarManager Owner { get; set; }
        public DocumentDockContainer DocumentDockContainer { get; set; }
        internal eDockSide Side
        {
            get
            {
                switch (Dock)
                {
                    case DockStyle.Left: return eDockSide.Left;
                    case DockStyle.Right: return eDockSide.Right;
                    case DockStyle.Top: return eDockSide.Top;
                    case DockStyle.Bottom: return eDockSide.Bottom;
                    case DockStyle.Fill: return eDockSide.Document;
                    default: return eDockSide.None;
                }
            }
        }
        public DocumentUIManager GetDocumentUIManager() { return new DocumentUIManager(this); }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is Bar b)
            {
                b.DockSide = Side;
                if (Owner != null) { b.Owner = Owner; if (!Owner.Bars.Contains(b)) Owner.Bars.Add(b); }
            }
            RecalcLayout();
        }
        protected override void OnControlRemoved(ControlEventArgs e) { base.OnControlRemoved(e); RecalcLayout(); }
        protected override void OnLayout(LayoutEventArgs levent) { ArrangeBars(); base.OnLayout(levent); }

        public void RecalcLayout() { ArrangeBars(); PerformLayout(); }
        private static bool Shown(Control c) { return c is Bar b ? b.OwnVisible : c.Visible; }

        /// <summary>
        /// Stacks the visible bars side by side, each in its own share of the site: along a top or
        /// bottom site, one above the other in a left, right or document site.
        /// </summary>
        private void ArrangeBars()
        {
            // Every shown bar gets an equal share and there are no splitters between them. In
            // DotNetBar, the user can drag to resize docked bars.
            var shown = new System.Collections.Generic.List<Control>();
            foreach (Control c in Controls) if (Shown(c)) shown.Add(c);
            if (Dock != DockStyle.Fill) Visible = shown.Count > 0;
            bool across = Dock == DockStyle.Top || Dock == DockStyle.Bottom;
            Rectangle area = DisplayRectangle;
            int n = shown.Count;
            for (int i = 0; i < n; i++)
            {
                Control c = shown[i];
                c.Dock = DockStyle.None;
                if (across)
                {
                    int w = area.Width / n;
                    c.Bounds = new Rectangle(area.X + i * w, area.Y, i == n - 1 ? area.Width - i * w : w, area.Height);
                }
                else
                {
                    int h = area.Height / n;
                    c.Bounds = new Rectangle(area.X, area.Y + i * h, area.Width, i == n - 1 ? area.Height - i * h : h);
                }
            }
        }
    }

    /// <summary>Describes the document layout of a site; stored.</summary>
    public class DocumentDockContainer
    {
        public DocumentDockContainer() { }
        public eOrientation Orientation { get; set; }
    }

    /// <summary>Docks a bar beside, or as tabs of, another bar of a site.</summary>
    public class DocumentUIManager
    {
        private readonly DockSite _site;
        internal DocumentUIManager(DockSite site) { _site = site; }
        public void Dock(Bar referenceBar, Bar bar, eDockSide side)
        {
            if (bar == null) return;
            if (side == eDockSide.Document && referenceBar != null && referenceBar != bar)
            {
                foreach (BaseItem i in new System.Collections.Generic.List<BaseItem>(bar.Items)) { bar.Items.Remove(i); referenceBar.Items.Add(i); }
                return;
            }
            Control parent = referenceBar?.Parent ?? _site;
            if (bar.Parent != parent) parent.Controls.Add(bar);
            if (referenceBar != null && referenceBar.Parent == parent)
            {
                int at = parent.Controls.GetChildIndex(referenceBar);
                parent.Controls.SetChildIndex(bar, side == eDockSide.Top || side == eDockSide.Left ? at + 1 : Math.Max(0, at));
            }
            bar.Visible = true;
            _site.RecalcLayout();
        }
        public void Dock(Bar bar) { Dock(null, bar, _site.Side); }
    }

    public class Bars : Collection<Bar>
    {
        private readonly DotNetBarManager _owner;
        internal Bars(DotNetBarManager owner) { _owner = owner; }
        public Bar this[string name] { get { foreach (Bar b in this) if (b.Name == name) return b; return null; } }
        public bool Contains(string name) { return this[name] != null; }
        protected override void InsertItem(int index, Bar item) { base.InsertItem(index, item); item.Owner = _owner; }
    }

    /// <summary>Holds the bars and dock sites of a form.</summary>
    public class DotNetBarManager : Component, ISupportInitialize
    {
        public DotNetBarManager() { Bars = new Bars(this); }
        public DotNetBarManager(IContainer container) : this() { container?.Add(this); }

        public event DockTabClosingEventHandler DockTabClosing;
        public event DockTabClosingEventHandler DockTabClosed;
        public event EventHandler BarTearOff;
        public event DockTabChangeEventHandler DockTabChange;
        public event EventHandler ItemClick;

        public Bars Bars { get; }
        public Form ParentForm { get; set; }
        public string LicenseKey { get; set; }
        /// <summary>
        /// Style and EnableFullSizeDock are stored but never read in this stub. DotNetBar uses
        /// Style to set how its bars look.
        /// </summary>
        public eDotNetBarStyle Style { get; set; }
        public bool EnableFullSizeDock { get; set; }
        public DockSite LeftDockSite { get { return _left; } set { _left = Adopt(value); } }
        public DockSite RightDockSite { get { return _right; } set { _right = Adopt(value); } }
        public DockSite TopDockSite { get { return _top; } set { _top = Adopt(value); } }
        public DockSite BottomDockSite { get { return _bottom; } set { _bottom = Adopt(value); } }
        public DockSite FillDockSite { get { return _fill; } set { _fill = Adopt(value); } }
        private DockSite _left, _right, _top, _bottom, _fill;

        private DockSite Adopt(DockSite s)
        {
            if (s == null) return null;
            s.Owner = this;
            foreach (Control c in s.Controls) if (c is Bar b) { b.Owner = this; if (!Bars.Contains(b)) Bars.Add(b); }
            return s;
        }

        public void BeginInit() { }
        public void EndInit() { }
        public bool SuspendLayout { get; set; }

        /// <summary>The item of that name on any bar.</summary>
        public BaseItem GetItem(string name)
        {
            foreach (Bar b in Bars)
            {
                BaseItem i = ItemContainerControl.Find(b.Items, name);
                if (i != null) return i;
            }
            return null;
        }
        /// <summary>
        /// subItems is ignored here and the one-argument search runs whatever its value. DotNetBar
        /// uses it to choose whether sub items are searched.
        /// </summary>
        public BaseItem GetItem(string name, bool subItems) { return GetItem(name); }

        public void RemoveBar(Bar bar)
        {
            Bars.Remove(bar);
            bar.Parent?.Controls.Remove(bar);
        }

        internal void RaiseDockTabClosing(Bar bar, DockTabClosingEventArgs e) { DockTabClosing?.Invoke(bar, e); }
        internal void RaiseDockTabClosed(Bar bar, DockTabClosingEventArgs e) { DockTabClosed?.Invoke(bar, e); }
        internal void RaiseDockTabChange(Bar bar, DockTabChangeEventArgs e) { DockTabChange?.Invoke(bar, e); }
        internal void RaiseItemClick(BaseItem item) { ItemClick?.Invoke(item, EventArgs.Empty); }
        internal void RaiseBarTearOff(Bar bar) { BarTearOff?.Invoke(bar, EventArgs.Empty); }

        private DockSite SiteOf(eDockSide side)
        {
            switch (side)
            {
                case eDockSide.Left: return _left;
                case eDockSide.Right: return _right;
                case eDockSide.Top: return _top;
                case eDockSide.Bottom: return _bottom;
                case eDockSide.Document: return _fill;
                default: return null;
            }
        }

        /// <summary>Applies a saved layout: each bar's dock side and visibility, its tabs' visibility and the selected tab.</summary>
        public void LoadLayout(string fileName)
        {
            // Only the small format that SaveLayout below writes is understood. Layout files
            // written by DotNetBar's own SaveLayout use a different structure.
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName)) return;
            var doc = new XmlDocument();
            doc.Load(fileName);
            foreach (XmlElement xb in doc.SelectNodes("//bar"))
            {
                Bar bar = Bars[xb.GetAttribute("name")];
                if (bar == null) continue;
                eDockSide side;
                if (Enum.TryParse(xb.GetAttribute("dockside"), true, out side))
                {
                    DockSite site = SiteOf(side);
                    if (site != null && bar.Parent != site) site.Controls.Add(bar);
                }
                foreach (XmlElement xi in xb.SelectNodes("item"))
                {
                    BaseItem item = bar.Items[xi.GetAttribute("name")];
                    if (item != null && xi.HasAttribute("visible")) item.Visible = XmlConvert.ToBoolean(xi.GetAttribute("visible"));
                }
                if (xb.HasAttribute("visible")) bar.Visible = XmlConvert.ToBoolean(xb.GetAttribute("visible"));
                if (bar.Items[xb.GetAttribute("selected")] is DockContainerItem sel) bar.SelectedDockContainerItem = sel;
                bar.RecalcLayout();
            }
            foreach (DockSite s in new[] { _left, _right, _top, _bottom, _fill }) s?.RecalcLayout();
        }

        /// <summary>Writes the layout that LoadLayout reads.</summary>
        public void SaveLayout(string fileName)
        {
            var doc = new XmlDocument();
            XmlElement root = doc.CreateElement("layout");
            doc.AppendChild(root);
            foreach (Bar bar in Bars)
            {
                XmlElement xb = doc.CreateElement("bar");
                xb.SetAttribute("name", bar.Name);
                xb.SetAttribute("dockside", bar.DockSide.ToString());
                xb.SetAttribute("visible", XmlConvert.ToString(bar.OwnVisible));
                if (bar.SelectedDockContainerItem != null) xb.SetAttribute("selected", bar.SelectedDockContainerItem.Name);
                foreach (BaseItem i in bar.Items)
                {
                    XmlElement xi = doc.CreateElement("item");
                    xi.SetAttribute("name", i.Name);
                    xi.SetAttribute("visible", XmlConvert.ToString(i.Visible));
                    xb.AppendChild(xi);
                }
                root.AppendChild(xb);
            }
            doc.Save(fileName);
        }
    }
}
