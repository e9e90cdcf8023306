// Stand-in for DevComponents DotNetBar, written from the project's callers: SuperTabStrip,
// SuperTabControl and their tabs. The tabs are buttons on a tool strip; the control shows the
// panel of the selected tab.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class SuperTabStripSelectedTabChangedEventArgs : EventArgs
    {
        public SuperTabStripSelectedTabChangedEventArgs(BaseItem oldValue, BaseItem newValue, eEventSource source) { OldValue = oldValue; NewValue = newValue; EventSource = source; }
        public BaseItem OldValue { get; }
        public BaseItem NewValue { get; }
        public eEventSource EventSource { get; }
    }
    public class SuperTabStripSelectedTabChangingEventArgs : SuperTabStripSelectedTabChangedEventArgs
    {
        public SuperTabStripSelectedTabChangingEventArgs(BaseItem oldValue, BaseItem newValue, eEventSource source) : base(oldValue, newValue, source) { }
        public bool Cancel { get; set; }
    }
    public class SuperTabStripTabItemCloseEventArgs : EventArgs
    {
        public SuperTabStripTabItemCloseEventArgs(BaseItem tab) { Tab = tab; }
        public BaseItem Tab { get; }
        public bool Cancel { get; set; }
    }

    /// <summary>The close and menu boxes of a tab strip; stored.</summary>
    public class SuperTabControlBox : BaseItem
    {
        public SuperTabControlBox() { }
        public BaseItem CloseBox { get; } = new BaseItem();
        public BaseItem MenuBox { get; } = new BaseItem();
    }

    public class SuperTabItem : BaseItem
    {
        private Control _attached;
        public SuperTabItem() { }
        public SuperTabItem(string name, string text) : base(name, text) { }
        public bool CloseButtonVisible { get; set; } = true;
        public eItemAlignment TextAlignment { get; set; }
        public Control AttachedControl
        {
            get { return _attached; }
            set { _attached = value; if (value is SuperTabControlPanel p) p.TabItem = this; }
        }
        public bool IsSelected => (ContainerControl as SuperTabStrip)?.SelectedTab == this;
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var b = new ToolStripButton();
            b.Click += (s, e) => { if (ContainerControl is SuperTabStrip st) st.Select(this, eEventSource.Mouse); RaiseClick(eEventSource.Mouse); };
            return b;
        }
        internal override void ApplyView(ToolStripItem v)
        {
            base.ApplyView(v);
            if (v is ToolStripButton b) b.Checked = IsSelected;
        }
    }

    public class SuperTabControlPanel : Panel
    {
        public SuperTabItem TabItem { get; set; }
        public ElementStyle Style { get; } = new ElementStyle();
        // Mono's scroll bars throw on an auto-scrolling panel narrower than a scroll bar (as a tab's panel is while its control opens).
        protected override void OnLayout(LayoutEventArgs e) { if (!AutoScroll || Width >= SystemInformation.VerticalScrollBarWidth) base.OnLayout(e); }
    }

    /// <summary>A strip of tabs.</summary>
    public class SuperTabStrip : ItemContainerControl
    {
        private BaseItem _selected;
        public event EventHandler<SuperTabStripSelectedTabChangedEventArgs> SelectedTabChanged;
        public event EventHandler<SuperTabStripSelectedTabChangingEventArgs> SelectedTabChanging;
        public event EventHandler<SuperTabStripTabItemCloseEventArgs> TabItemClose;
        public SubItemsCollection Tabs => Items;
        public SuperTabControlBox ControlBox { get; } = new SuperTabControlBox();
        public bool AutoSelectAttachedControl { get; set; } = true;
        /// <summary>
        /// CloseButtonOnTabsVisible, ReorderTabsEnabled, FixedTabSize, TabCloseButtonHot and the
        /// tab fonts are only stored in this stub. In DotNetBar they show close buttons on the
        /// tabs, let the user drag tabs into a new order, and set the tabs' size and fonts.
        /// </summary>
        public bool CloseButtonOnTabsVisible { get; set; }
        public bool ReorderTabsEnabled { get; set; }
        public Size FixedTabSize { get; set; }
        public bool TabCloseButtonHot { get; set; }
        public Font SelectedTabFont { get; set; }
        public Font TabFont { get; set; }
        public eSuperTabLayoutType TabLayoutType { get; set; }
        public eTabStripAlignment TabAlignment
        {
            get { return _align; }
            set
            {
                _align = value;
                bool side = value == eTabStripAlignment.Left || value == eTabStripAlignment.Right;
                Strip.LayoutStyle = side ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow;
                Strip.Dock = value == eTabStripAlignment.Left ? DockStyle.Left : value == eTabStripAlignment.Right ? DockStyle.Right : value == eTabStripAlignment.Bottom ? DockStyle.Bottom : DockStyle.Top;
            }
        }
        private eTabStripAlignment _align;

        public BaseItem SelectedTab
        {
            get { return _selected; }
            set { Select(value, eEventSource.Code); }
        }
        public int SelectedTabIndex
        {
            get { return _selected == null ? -1 : Items.IndexOf(_selected); }
            set { Select(value >= 0 && value < Items.Count ? Items[value] : null, eEventSource.Code); }
        }

        internal void Select(BaseItem tab, eEventSource source)
        {
            if (tab == _selected) return;
            var changing = new SuperTabStripSelectedTabChangingEventArgs(_selected, tab, source);
            SelectedTabChanging?.Invoke(this, changing);
            if (changing.Cancel) return;
            BaseItem old = _selected;
            _selected = tab;
            old?.UpdateViews();
            tab?.UpdateViews();
            ShowSelected();
            SelectedTabChanged?.Invoke(this, new SuperTabStripSelectedTabChangedEventArgs(old, tab, source));
        }

        public void CloseTab(BaseItem tab)
        {
            var e = new SuperTabStripTabItemCloseEventArgs(tab);
            TabItemClose?.Invoke(this, e);
            if (e.Cancel) return;
            if (_selected == tab) Select(null, eEventSource.Code);
            Items.Remove(tab);
        }

        internal override void RebuildNow()
        {
            if (_selected == null || !Items.Contains(_selected))
            {
                _selected = null;
                foreach (BaseItem i in Items) if (i is SuperTabItem && i.Visible) { _selected = i; break; }
            }
            base.RebuildNow();
            ShowSelected();
        }

        internal virtual void ShowSelected()
        {
            if (!AutoSelectAttachedControl) return;
            foreach (BaseItem i in Items)
                if (i is SuperTabItem t && t.AttachedControl != null)
                {
                    t.AttachedControl.Visible = i == _selected;
                    if (i == _selected) t.AttachedControl.BringToFront();
                }
        }
    }

    /// <summary>Tabs with a panel each; shows the panel of the selected tab.</summary>
    public class SuperTabControl : SuperTabStrip
    {
        public SuperTabControl() { }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is SuperTabControlPanel p) { p.Dock = DockStyle.Fill; p.Visible = p.TabItem != null && p.TabItem == SelectedTab; }
        }
        internal override void ShowSelected()
        {
            base.ShowSelected();
            foreach (BaseItem i in Items)
                if (i is SuperTabItem t && t.AttachedControl != null && t.AttachedControl.Parent != this) Controls.Add(t.AttachedControl);
            if (SelectedTab is SuperTabItem s && s.AttachedControl != null) s.AttachedControl.BringToFront();
            Strip.SendToBack();
        }
    }
}
