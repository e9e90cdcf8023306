// Stand-in for DevComponents DotNetBar, written from the project's callers: controls that host items
// (ItemPanel, Bar, ContextMenuBar, MetroToolbar). Items are shown on a Windows Forms tool strip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>A control that shows a list of items on a tool strip and lays out its other children.</summary>
    public class ItemContainerControl : Control, ISupportInitialize
    {
        internal readonly ToolStrip Strip;
        private bool _dirty, _queued, _painting = true;

        public ItemContainerControl()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            Items = new SubItemsCollection(null);
            Items.Changed = () => { foreach (BaseItem i in Items) i.Host = this; RequestRebuild(); };
            Strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, CanOverflow = true };
            Controls.Add(Strip);
        }

        public SubItemsCollection Items { get; }
        public event EventHandler ItemClick;
        internal virtual void RaiseItemClick(BaseItem item) { ItemClick?.Invoke(item, EventArgs.Empty); }

        /// <summary>The checked items.</summary>
        public List<BaseItem> SelectedItems
        {
            get
            {
                var r = new List<BaseItem>();
                foreach (BaseItem i in Items) if ((i as ButtonItem)?.Checked == true || (i as CheckBoxItem)?.Checked == true) r.Add(i);
                return r;
            }
        }
        /// <summary>
        /// Style, AntiAlias, ThemeAware, FadeEffect and the flags below are only stored. The tool
        /// strip draws the items in its own way, whereas DotNetBar renders with these settings.
        /// </summary>
        public eDotNetBarStyle Style { get; set; }
        public bool AntiAlias { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public string LicenseKey { get; set; }
        public bool ThemeAware { get; set; }
        public bool FadeEffect { get; set; }
        public bool ContainerControlProcessDialogKey { get; set; }
        public bool AutoScroll { get; set; }
        public bool Stretch { get; set; }
        public bool DesignerSelection { get; set; }
        public bool AutoSyncBarCaption { get; set; }
        public eOrientation LayoutOrientation
        {
            get { return Strip.LayoutStyle == ToolStripLayoutStyle.VerticalStackWithOverflow ? eOrientation.Vertical : eOrientation.Horizontal; }
            set { Strip.LayoutStyle = value == eOrientation.Vertical ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow; }
        }

        public void BeginInit() { _painting = false; }
        public void EndInit() { _painting = true; RequestRebuild(); }
        /// <summary>While true, item changes are not shown; false shows them all at once.</summary>
        public bool SuspendPaint
        {
            get { return !_painting; }
            set { _painting = !value; if (!value) RequestRebuild(); }
        }
        /// <summary>The images that items pick by ImageIndex.</summary>
        public ImageList Images { get { return Strip.ImageList; } set { Strip.ImageList = value; } }
        public void RecalcLayout() { RebuildNow(); }
        public void RefreshItems() { RebuildNow(); }

        public BaseItem GetItem(string name) { return Find(Items, name); }
        internal static BaseItem Find(IEnumerable<BaseItem> items, string name)
        {
            foreach (BaseItem i in items)
            {
                if (i.Name == name) return i;
                BaseItem f = Find(i.SubItems, name);
                if (f != null) return f;
            }
            return null;
        }

        internal void RequestRebuild()
        {
            _dirty = true;
            if (!_painting || _queued || !IsHandleCreated) return;
            _queued = true;
            // (Mono still runs the call once the control is disposed, as its window closes.)
            BeginInvoke((MethodInvoker)(() => { _queued = false; if (_dirty && !IsDisposed) RebuildNow(); }));
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            RebuildNow();
        }

        internal virtual void RebuildNow()
        {
            _dirty = false;
            Strip.SuspendLayout();
            ItemPopup.FillItems(Strip.Items, ShownItems());
            Strip.Visible = Strip.Items.Count > 0;
            Strip.ResumeLayout();
            OnItemsRebuilt();
        }
        internal virtual IEnumerable<BaseItem> ShownItems() { return Items; }
        internal virtual void OnItemsRebuilt() { }
    }

    /// <summary>Shows its items in a panel.</summary>
    public class ItemPanel : ItemContainerControl
    {
        public ItemPanel()
        {
            Strip.Dock = DockStyle.Fill;
            Strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
        }
    }

    /// <summary>A metro-style tool bar.</summary>
    public class MetroToolbar : ItemContainerControl
    {
        /// <summary>
        /// BarType, the item paddings, FixedSize and NoBorder are only stored. The items keep the
        /// tool strip's own size, spacing and border, unlike DotNetBar, which lays out and draws
        /// the bar with them.
        /// </summary>
        public eBarType BarType { get; set; }
        public int ButtonPadding { get; set; }
        public Size FixedSize { get; set; }
        public int ItemPaddingBottom { get; set; }
        public int ItemPaddingTop { get; set; }
        public bool NoBorder { get; set; }
    }

    public class BarTearOffEventArgs : EventArgs { }

    /// <summary>A tool bar, or a dock window that tabs its DockContainerItems.</summary>
    public class Bar : ItemContainerControl
    {
        private DockContainerItem _selected;
        public Bar() { }
        public Bar(string text) { Text = text; }
        public event DockTabChangeEventHandler DockTabChange;
        public event DockTabClosingEventHandler DockTabClosing;
        public event DockTabClosingEventHandler DockTabClosed;
        public event EventHandler BarTearOff;
        /// <summary>The dock site that holds the bar; Nothing while it floats.</summary>
        public DockSite DockedSite => Parent as DockSite;

        public DotNetBarManager Owner { get; set; }
        internal override void RaiseItemClick(BaseItem item) { base.RaiseItemClick(item); Owner?.RaiseItemClick(item); }
        public eDockSide DockSide { get; set; }
        public eLayoutType LayoutType { get; set; }
        public eBarType BarType { get; set; }
        /// <summary>
        /// GrabHandleStyle, BackgroundImagePosition, RoundCorners, EqualButtonSize, the paddings
        /// and SingleLineColor are only stored. Nothing in this stub draws them, whereas DotNetBar
        /// applies them when it paints the bar.
        /// </summary>
        public eGrabHandleStyle GrabHandleStyle { get; set; }
        public eBackgroundImagePosition BackgroundImagePosition { get; set; }
        public bool CanAutoHide { get; set; }
        public bool CanCustomize { get; set; }
        /// <summary>
        /// The CanDock, CanUndock, CanAutoHide, CanHide and CanReorderTabs flags are only stored.
        /// This stub lets the user drag, dock, undock or auto-hide nothing, so they limit nothing,
        /// unlike DotNetBar, where they restrict those actions.
        /// </summary>
        public bool CanDockBottom { get; set; } = true;
        public bool CanDockLeft { get; set; } = true;
        public bool CanDockRight { get; set; } = true;
        public bool CanDockTop { get; set; } = true;
        public bool CanDockTab { get; set; } = true;
        public bool CanHide { get; set; }
        public bool CanReorderTabs { get; set; } = true;
        public bool CanUndock { get; set; } = true;
        public bool CloseSingleTab { get; set; }
        public bool EqualButtonSize { get; set; }
        public bool RoundCorners { get; set; }
        public bool AlwaysDisplayDockTab { get; set; }
        public int PaddingBottom { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingRight { get; set; }
        public Color SingleLineColor { get; set; }
        public int VisibleItemCount { get { int n = 0; foreach (BaseItem i in Items) if (i.Visible) n++; return n; } }

        /// <summary>Closes the selected dock tab as the tab's close button does.</summary>
        public void CloseDockTab() { CloseDockTab(_selected, eEventSource.Code); }
        public void CloseDockTab(DockContainerItem item) { CloseDockTab(item, eEventSource.Code); }
        internal void CloseDockTab(DockContainerItem item, eEventSource source)
        {
            if (item == null) return;
            var e = new DockTabClosingEventArgs(item) { Source = source };
            DockTabClosing?.Invoke(this, e);
            if (!e.Cancel) Owner?.RaiseDockTabClosing(this, e);
            if (e.Cancel) return;
            if (e.RemoveDockTab) Items.Remove(item); else item.Visible = false;
            DockTabClosed?.Invoke(this, e);
            Owner?.RaiseDockTabClosed(this, e);
        }

        public int SelectedDockTab
        {
            get { return _selected == null ? -1 : Items.IndexOf(_selected); }
            set { SelectedDockContainerItem = value >= 0 && value < Items.Count ? Items[value] as DockContainerItem : null; }
        }

        public DockContainerItem SelectedDockContainerItem
        {
            get { return _selected; }
            set
            {
                if (_selected == value) return;
                var e = new DockTabChangeEventArgs(value) { OldTab = _selected };
                DockTabChange?.Invoke(this, e);
                if (e.Cancel) return;
                _selected = value;
                ShowSelected();
                Owner?.RaiseDockTabChange(this, e);
            }
        }

        /// <summary>Moves the bar to a floating window.</summary>
        public void TearOff()
        {
            // This only raises BarTearOff and the manager's event, and the bar stays where it is,
            // unlike DotNetBar, where tearing off floats the bar in a window of its own.
            BarTearOff?.Invoke(this, EventArgs.Empty);
            Owner?.RaiseBarTearOff(this);
        }

        internal bool IsDockBar { get { foreach (BaseItem i in Items) if (i is DockContainerItem) return true; return LayoutType == eLayoutType.DockContainer; } }

        private bool _autoHidden;
        /// <summary>The bar's own visibility, whatever its parent's.</summary>
        internal bool OwnVisible { get; private set; } = true;
        protected override void SetVisibleCore(bool value) { OwnVisible = value; base.SetVisibleCore(value); }
        internal override void RebuildNow()
        {
            Strip.Dock = IsDockBar ? DockStyle.Bottom : DockStyle.Top;
            if (IsDockBar)
            {
                if (_selected == null || !Items.Contains(_selected) || !_selected.Visible)
                {
                    _selected = null;
                    foreach (BaseItem i in Items) if (i is DockContainerItem d && d.Visible) { _selected = d; break; }
                }
                // A dock bar hides itself while none of its tabs is visible, and comes back with the first one.
                if (_selected == null && OwnVisible) { _autoHidden = true; Visible = false; }
                else if (_selected != null && _autoHidden) { _autoHidden = false; Visible = true; }
                (Parent as DockSite)?.RecalcLayout();
            }
            base.RebuildNow();
            ShowSelected();
        }

        internal override void OnItemsRebuilt()
        {
            if (!IsDockBar) return;
            int shown = 0;
            foreach (BaseItem i in Items) if (i.Visible) shown++;
            Strip.Visible = shown > 1 || AlwaysDisplayDockTab;
        }

        internal void ShowSelected()
        {
            foreach (BaseItem i in Items)
            {
                if (!(i is DockContainerItem d)) continue;
                d.UpdateViews();
                Control c = d.Control;
                if (c == null) continue;
                if (c.Parent != this) Controls.Add(c);
                c.Dock = DockStyle.Fill;
                c.Visible = d == _selected;
                if (d == _selected) c.BringToFront();
            }
            if (_selected != null && AutoSyncBarCaption) Text = _selected.Text;
        }
    }

    /// <summary>Holds popup menus and opens them as context menus of controls.</summary>
    public class ContextMenuBar : Bar
    {
        private readonly Dictionary<Control, BaseItem> _menus = new Dictionary<Control, BaseItem>();
        public ContextMenuBar() { Visible = false; }
        public ContextMenuBar(IContainer container) : this() { }

        public void SetContextMenuEx(Control control, BaseItem item)
        {
            if (control == null) return;
            if (!_menus.ContainsKey(control)) control.MouseUp += OnTargetMouseUp;
            if (item == null) { _menus.Remove(control); control.MouseUp -= OnTargetMouseUp; }
            else _menus[control] = item;
        }
        public BaseItem GetContextMenuEx(Control control)
        {
            BaseItem i; return _menus.TryGetValue(control, out i) ? i : null;
        }

        private void OnTargetMouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right) return;
            var c = (Control)sender;
            BaseItem item;
            if (_menus.TryGetValue(c, out item) && item is PopupItem p) p.Popup(c.PointToScreen(e.Location));
        }
    }
}
