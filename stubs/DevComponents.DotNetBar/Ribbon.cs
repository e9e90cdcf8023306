// Stand-in for DevComponents DotNetBar, written from the project's callers: the ribbon (tabs,
// panels, bars) and the start button that opens its backstage.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Shows its tabs on a strip and the panel of the selected tab below it.</summary>
    public class RibbonControl : ItemContainerControl
    {
        private RibbonTabItem _selected;
        public RibbonControl() { Height = 150; }
        public event EventHandler SelectedRibbonTabChanged;
        public SubItemsCollection QuickToolbarItems { get; } = new SubItemsCollection(null);
        public bool CanCustomize { get; set; }
        public bool Expanded { get; set; } = true;
        private string _title;
        /// <summary>The title shown in the caption of the form that holds the ribbon.</summary>
        public string TitleText
        {
            get { return _title; }
            set { _title = value; Form f = FindForm(); if (f != null) f.Text = Markup.Plain(value); }
        }
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (_title != null) TitleText = _title;
        }

        public RibbonTabItem SelectedRibbonTabItem
        {
            get { return _selected; }
            set
            {
                if (_selected == value) return;
                RibbonTabItem old = _selected;
                _selected = value;
                old?.UpdateViews();
                value?.UpdateViews();
                ShowSelected();
                SelectedRibbonTabChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is RibbonPanel) { e.Control.Dock = DockStyle.Fill; ShowSelected(); }
        }

        internal override void RebuildNow()
        {
            if (_selected == null || !Items.Contains(_selected))
                foreach (BaseItem i in Items) if (i is RibbonTabItem t && t.Visible) { _selected = t; break; }
            base.RebuildNow();
            ShowSelected();
        }

        internal void ShowSelected()
        {
            foreach (BaseItem i in Items)
                if (i is RibbonTabItem t && t.Panel != null)
                {
                    if (t.Panel.Parent != this) Controls.Add(t.Panel);
                    t.Panel.Visible = t == _selected;
                }
            _selected?.Panel?.BringToFront();
            Strip.SendToBack();
        }
    }

    public class RibbonTabItem : BaseItem
    {
        private RibbonPanel _panel;
        public RibbonTabItem() { }
        public RibbonTabItem(string name, string text) : base(name, text) { }
        public RibbonPanel Panel { get { return _panel; } set { _panel = value; if (value != null) value.RibbonTabItem = this; } }
        public bool Checked
        {
            get { return (ContainerControl as RibbonControl)?.SelectedRibbonTabItem == this; }
            set { if (value && ContainerControl is RibbonControl r) r.SelectedRibbonTabItem = this; }
        }
        public void Select() { Checked = true; }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var b = new ToolStripButton();
            b.Click += (s, e) => { Checked = true; RaiseClick(eEventSource.Mouse); };
            return b;
        }
        internal override void ApplyView(ToolStripItem v)
        {
            base.ApplyView(v);
            if (v is ToolStripButton b) b.Checked = Checked;
        }
    }


    /// <summary>The page of a ribbon tab; lays out its ribbon bars side by side.</summary>
    public class RibbonPanel : PanelEx
    {
        public RibbonTabItem RibbonTabItem { get; set; }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is RibbonBar) e.Control.Dock = DockStyle.Left;
        }
    }

    /// <summary>A group of items on a ribbon page, with its caption below.</summary>
    public class RibbonBar : ItemContainerControl
    {
        private readonly Label _caption = new Label { Dock = DockStyle.Bottom, Height = 16, TextAlign = ContentAlignment.MiddleCenter };
        public RibbonBar()
        {
            Strip.Dock = DockStyle.Fill;
            // Its items stand in rows within its width, so that none is left out of sight (and reach).
            Strip.LayoutStyle = ToolStripLayoutStyle.Flow;
            Controls.Add(_caption);
            _caption.SendToBack();
        }
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyleMouseOver { get; } = new ElementStyle();
        public override string Text { get { return base.Text; } set { base.Text = value; _caption.Text = value; } }
    }

    /// <summary>The ribbon's application button; expanding it shows its backstage over the form.</summary>
    public class Office2007StartButton : ButtonItem
    {
        private bool _expanded;
        public Office2007StartButton() { AutoExpandOnClick = true; }
        public Office2007StartButton(string name, string text) : base(name, text) { AutoExpandOnClick = true; }
        public event EventHandler ExpandChange;
        private SuperTabControl _backstage;
        public SuperTabControl BackstageTab
        {
            get { return _backstage; }
            set
            {
                if (_backstage != null) _backstage.ItemClick -= BackstageItemClick;
                _backstage = value;
                if (value != null) value.ItemClick += BackstageItemClick;
            }
        }
        // A command of the backstage (not one of its tabs) returns to the job: the backstage closes, then the command runs.
        private void BackstageItemClick(object sender, EventArgs e) { if (!(sender is SuperTabItem)) Expanded = false; }
        public bool BackstageTabEnabled { get; set; } = true;

        public override bool Expanded
        {
            get { return _expanded; }
            set
            {
                if (_expanded == value) return;
                _expanded = value;
                if (BackstageTab != null)
                {
                    Control host = (ContainerControl as Control)?.FindForm() ?? BackstageTab.Parent;
                    if (value && host != null && BackstageTab.Parent != host) host.Controls.Add(BackstageTab);
                    BackstageTab.Dock = DockStyle.Fill;
                    BackstageTab.Visible = value;
                    if (value) BackstageTab.BringToFront();
                }
                ExpandChange?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>Closes the backstage, as the program asks before it opens a job or a dialog.</summary>
        public new void ClosePopup() { if (BackstageTab != null) Expanded = false; else base.ClosePopup(); }

        protected override void OnClick(EventArgs e)
        {
            if (BackstageTab != null) Expanded = !Expanded;
            base.OnClick(e);
        }

        internal override ToolStripItem CreateView(bool inMenu)
        {
            if (BackstageTab == null) return base.CreateView(inMenu);
            var b = new ToolStripButton();
            b.Click += (s, e) => RaiseClick(eEventSource.Mouse);
            return b;
        }
    }

    /// <summary>A form that hosts a ribbon.</summary>
    public class RibbonForm : Form { }
    public class Office2007RibbonForm : RibbonForm { }
    public class Office2007Form : Form { }
}
