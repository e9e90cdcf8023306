// Stand-in for DevComponents DotNetBar, written from the project's callers: items and commands.
// Items keep their sub-items and state; hosts show them through Windows Forms tool strips.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>
    /// Item state, commands and events are kept here, while display is left to stock ToolStrip
    /// items, so many layout and style properties below are only stored, whereas DotNetBar paints
    /// its items itself and uses them.
    /// </summary>
    public interface ICommandSource
    {
        ICommand Command { get; set; }
        object CommandParameter { get; set; }
    }

    /// <summary>What an item or control can be bound to.</summary>
    public interface ICommand
    {
        string Text { get; set; }
        bool Enabled { get; set; }
        bool Checked { get; set; }
        bool Visible { get; set; }
        void Execute(ICommandSource source);
    }

    /// <summary>Runs its Executed handlers for every bound source and pushes its state to them.</summary>
    public class Command : Component, ICommand
    {
        private readonly List<ICommandSource> _sources = new List<ICommandSource>();
        private bool _enabled = true, _checked, _visible = true;
        private string _text;
        public Command() { }
        public Command(IContainer container) : this() { container?.Add(this); }
        public Command(IContainer container, EventHandler executed) : this(container) { if (executed != null) Executed += executed; }
        public event EventHandler Executed;
        public string Name { get; set; }
        public object Tag { get; set; }
        public object CommandParameter { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get { return _enabled; } set { _enabled = value; Push(i => i.Enabled = value); } }
        public bool Checked { get { return _checked; } set { _checked = value; Push(i => i.Checked = value); } }
        public bool Visible { get { return _visible; } set { _visible = value; Push(i => i.Visible = value); } }
        public string Text { get { return _text; } set { _text = value; Push(i => i.Text = value); } }

        private void Push(Action<BoundSource> set)
        {
            foreach (ICommandSource s in _sources.ToArray()) set(new BoundSource(s));
        }

        internal void Bind(ICommandSource source)
        {
            if (_sources.Contains(source)) return;
            _sources.Add(source);
            var i = new BoundSource(source);
            i.Enabled = _enabled;
            if (!_visible) i.Visible = false;
            if (_checked) i.Checked = true;
            if (_text != null) i.Text = _text;
        }
        internal void Unbind(ICommandSource source) { _sources.Remove(source); }

        public void Execute() { Executed?.Invoke(this, EventArgs.Empty); }
        /// <summary>Runs the handlers with the source (the clicked item) as sender.</summary>
        public void Execute(ICommandSource source)
        {
            Executed?.Invoke((object)source ?? this, EventArgs.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _sources.Clear();
            base.Dispose(disposing);
        }

        /// <summary>Sets a state on an item or a control that is bound to the command.</summary>
        private struct BoundSource
        {
            private readonly ICommandSource _s;
            public BoundSource(ICommandSource s) { _s = s; }
            public bool Enabled { set { if (_s is BaseItem b) b.Enabled = value; else if (_s is Control c) c.Enabled = value; } }
            public bool Visible { set { if (_s is BaseItem b) b.Visible = value; else if (_s is Control c) c.Visible = value; } }
            public bool Checked { set { if (_s is ButtonItem b) b.Checked = value; else if (_s is CheckBoxItem k) k.Checked = value; } }
            public string Text { set { if (_s is BaseItem b) b.Text = value; else if (_s is Control c) c.Text = value; } }
        }
    }

    public class PopupOpenEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }
    public delegate void DotNetBarPopupEventHandler(object sender, PopupOpenEventArgs e);

    public class OptionGroupChangingEventArgs : EventArgs
    {
        public OptionGroupChangingEventArgs(BaseItem oldChecked, BaseItem newChecked) { OldChecked = oldChecked; NewChecked = newChecked; }
        public BaseItem OldChecked { get; }
        public BaseItem NewChecked { get; }
        public bool Cancel { get; set; }
    }
    public delegate void OptionGroupChangingEventHandler(object sender, OptionGroupChangingEventArgs e);

    /// <summary>The sub-items of an item or the items of a host; tells its owner of each change.</summary>
    public class SubItemsCollection : Collection<BaseItem>
    {
        private readonly BaseItem _parent;
        internal Action Changed;
        public SubItemsCollection(BaseItem parent) { _parent = parent; }
        public BaseItem this[string name]
        {
            get { foreach (BaseItem i in this) if (i.Name == name) return i; return null; }
        }
        public void AddRange(BaseItem[] items) { foreach (BaseItem i in items) Add(i); }
        public void InsertRange(int index, BaseItem[] items) { foreach (BaseItem i in items) Insert(index++, i); }
        public void RemoveRange(BaseItem[] items) { foreach (BaseItem i in items) Remove(i); }
        public void Add(BaseItem item, int index) { Insert(index < 0 || index > Count ? Count : index, item); }
        public bool Contains(string name) { return this[name] != null; }
        /// <summary>An item, or an item's name, as the late-bound callers pass either.</summary>
        public bool Contains(object item) { return item is string name ? Contains(name) : item is BaseItem b && base.Contains(b); }
        public int IndexOf(string name) { var i = this[name]; return i == null ? -1 : IndexOf(i); }
        public void Remove(string name) { var i = this[name]; if (i != null) Remove(i); }
        protected override void InsertItem(int index, BaseItem item)
        {
            base.InsertItem(index, item);
            item.Parent = _parent;
            OnChanged();
        }
        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
            OnChanged();
        }
        protected override void SetItem(int index, BaseItem item)
        {
            base.SetItem(index, item);
            item.Parent = _parent;
            OnChanged();
        }
        protected override void ClearItems()
        {
            foreach (BaseItem i in this) i.Parent = null;
            base.ClearItems();
            OnChanged();
        }
        private void OnChanged()
        {
            Changed?.Invoke();
            _parent?.OnSubItemsChanged();
        }
    }

    /// <summary>The root of all items: keeps its sub-items and raises Click.</summary>
    [ToolboxItem(false), DesignTimeVisible(false)]
    public class BaseItem : Component, ICommandSource
    {
        private string _text = "";
        private Image _image;
        private bool _enabled = true, _visible = true;
        private ICommand _command;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
        internal ItemContainerControl Host;

        public BaseItem() { SubItems = new SubItemsCollection(this); }
        public BaseItem(string name) : this() { Name = name; }
        public BaseItem(string name, string text) : this(name) { _text = text ?? ""; }

        public event EventHandler Click;
        public event EventHandler TextChanged;
        public event EventHandler MouseEnter;
        public event EventHandler MouseLeave;
        public event EventHandler VisibleChanged;
        public event EventHandler EnabledChanged;

        public string Name { get; set; }
        public object Tag { get; set; }
        public string Tooltip { get; set; }
        /// <summary>
        /// BeginGroup is used, as it adds a separator before the item's view, but GlobalItem,
        /// ThemeAware, Stretch, AutoCollapseOnClick and CanCustomize are only stored; nothing in
        /// this stub reads them.
        /// </summary>
        public bool BeginGroup { get; set; }
        public bool GlobalItem { get; set; }
        public bool ThemeAware { get; set; }
        public bool Stretch { get; set; }
        public bool AutoCollapseOnClick { get; set; } = true;
        public bool CanCustomize { get; set; } = true;
        /// <summary>Kept; the item's views follow their own layout.</summary>
        public bool SuspendLayout { get; set; }
        public Size Size { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public bool Displayed => Visible && Views.Count > 0;
        /// <summary>Whether the mouse button is down on one of the item's views (a click runs while it is).</summary>
        public bool IsMouseDown => Views.Exists(v => v.Pressed);
        public SubItemsCollection SubItems { get; }
        public BaseItem Parent { get; internal set; }
        public virtual bool Expanded { get; set; }

        public virtual string Text
        {
            get { return _text; }
            set { _text = value ?? ""; UpdateViews(); OnTextChanged(EventArgs.Empty); }
        }
        public Image Image { get { return _image; } set { _image = value; UpdateViews(); } }
        public bool Enabled
        {
            get { return _enabled; }
            set { if (_enabled == value) return; _enabled = value; UpdateViews(); EnabledChanged?.Invoke(this, EventArgs.Empty); }
        }
        public bool Visible
        {
            get { return _visible; }
            set { if (_visible == value) return; _visible = value; UpdateViews(); OnVisibleChanged(); VisibleChanged?.Invoke(this, EventArgs.Empty); }
        }

        public ICommand Command
        {
            get { return _command; }
            set { (_command as Command)?.Unbind(this); _command = value; (_command as Command)?.Bind(this); }
        }
        public object CommandParameter { get; set; }

        /// <summary>The control that shows the item (the host of its top parent).</summary>
        public object ContainerControl
        {
            get { for (BaseItem i = this; i != null; i = i.Parent) if (i.Host != null) return i.Host; return null; }
        }

        public void RaiseClick() { RaiseClick(eEventSource.Code); }
        public virtual void RaiseClick(eEventSource source) { OnClick(EventArgs.Empty); }
        protected virtual void OnClick(EventArgs e)
        {
            Click?.Invoke(this, e);
            (ContainerControl as ItemContainerControl)?.RaiseItemClick(this);
            _command?.Execute(this);
        }
        protected virtual void OnTextChanged(EventArgs e) { TextChanged?.Invoke(this, e); }
        internal void RaiseMouseEnter() { MouseEnter?.Invoke(this, EventArgs.Empty); }
        internal void RaiseMouseLeave() { MouseLeave?.Invoke(this, EventArgs.Empty); }

        /// <summary>Keys pressed while the item's popup is open.</summary>
        public virtual void InternalKeyDown(KeyEventArgs e) { }

        public void Refresh() { UpdateViews(); }
        /// <summary>
        /// This does nothing in this stub, whereas DotNetBar measures the item again here.
        /// </summary>
        public virtual void RecalcSize() { }
        public void Focus() { foreach (ToolStripItem v in Views) v.Select(); }
        public BaseItem Copy() { var c = (BaseItem)MemberwiseClone(); return c; }

        internal virtual void OnSubItemsChanged() { RequestHostRebuild(); }
        internal virtual void OnVisibleChanged() { }
        internal void RequestHostRebuild()
        {
            for (BaseItem i = this; i != null; i = i.Parent) if (i.Host != null) { i.Host.RequestRebuild(); return; }
        }

        // ---- views ----
        internal virtual IEnumerable<ToolStripItem> CreateViews(bool inMenu)
        {
            ToolStripItem v = CreateView(inMenu);
            if (v == null) yield break;
            if (BeginGroup) yield return new ToolStripSeparator();
            Attach(v);
            yield return v;
        }
        internal virtual ToolStripItem CreateView(bool inMenu)
        {
            return inMenu ? new ToolStripMenuItem() : new ToolStripLabel();
        }
        internal void Attach(ToolStripItem v)
        {
            if (Views.Contains(v)) { ApplyView(v); return; }
            v.Tag = this;
            Views.Add(v);
            v.Disposed += (s, e) => Views.Remove(v);
            v.MouseEnter += (s, e) => RaiseMouseEnter();
            v.MouseLeave += (s, e) => RaiseMouseLeave();
            ApplyView(v);
        }
        internal void UpdateViews() { foreach (ToolStripItem v in Views.ToArray()) ApplyView(v); }
        internal virtual void ApplyView(ToolStripItem v)
        {
            v.Text = Markup.Plain(_text);
            v.Image = _image;
            v.Enabled = _enabled;
            v.Available = _visible;
            v.ToolTipText = Tooltip;
            v.Name = Name;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { Command = null; foreach (ToolStripItem v in Views.ToArray()) v.Dispose(); }
            base.Dispose(disposing);
        }
    }

    /// <summary>An item that can open a popup of its sub-items.</summary>
    public class PopupItem : BaseItem
    {
        private ItemPopup _popup;
        public PopupItem() { }
        public PopupItem(string name, string text) : base(name, text) { }
        public event DotNetBarPopupEventHandler PopupOpen;
        public event EventHandler PopupShowing;
        public event EventHandler PopupClose;
        /// <summary>
        /// PopupAnimation and PopupSide are only stored. Popup always shows a ContextMenuStrip at
        /// the given screen point, with no animation, and no side is chosen.
        /// </summary>
        public ePopupAnimation PopupAnimation { get; set; }
        public ePopupSide PopupSide { get; set; }
        private int _popupWidth;
        /// <summary>The width of the popup: the open one's, else the width it is given (its minimum).</summary>
        public int PopupWidth
        {
            get { return OpenPopup?.Width ?? _popupWidth; }
            set { _popupWidth = value; }
        }

        protected virtual void OnPopupOpen(PopupOpenEventArgs e) { PopupOpen?.Invoke(this, e); }
        protected virtual void OnPopupShowing(EventArgs e) { PopupShowing?.Invoke(this, e); }
        protected virtual void OnPopupClose(EventArgs e) { PopupClose?.Invoke(this, e); }

        /// <summary>Raises PopupOpen; false when a handler cancels the popup.</summary>
        internal bool BeforePopup()
        {
            var e = new PopupOpenEventArgs();
            OnPopupOpen(e);
            if (e.Cancel) return false;
            OnPopupShowing(EventArgs.Empty);
            return true;
        }
        internal void AfterPopup() { OnPopupClose(EventArgs.Empty); }

        /// <summary>Shows the sub-items as a popup menu at a screen point.</summary>
        public void Popup(Point screen)
        {
            ClosePopup();
            if (!BeforePopup()) return;
            _popup = new ItemPopup(this);
            if (_popupWidth > 0) _popup.MinimumSize = new Size(_popupWidth, 0);
            _popup.Fill(SubItems);
            _popup.Closed += (s, e) => { Expanded = false; AfterPopup(); };
            Expanded = true;
            _popup.Show(screen);
        }
        public void Popup(int x, int y) { Popup(new Point(x, y)); }
        public void PopupMenu(Point screen) { Popup(screen); }
        public void PopupMenu(int x, int y) { Popup(new Point(x, y)); }
        public void ClosePopup() { if (_popup != null && _popup.Visible) _popup.Close(); }
        internal ItemPopup OpenPopup => _popup != null && _popup.Visible ? _popup : null;

        public override void InternalKeyDown(KeyEventArgs e)
        {
            ItemPopup p = OpenPopup;
            if (p != null) p.DefaultKey(e.KeyData);
        }
    }

    /// <summary>The popup menu that shows the sub-items of an item.</summary>
    internal class ItemPopup : ContextMenuStrip
    {
        private readonly BaseItem _owner;
        private bool _inDefault;
        public ItemPopup(BaseItem owner) { _owner = owner; }
        public void Fill(IEnumerable<BaseItem> items) { ItemPopup.FillItems(Items, items); }
        internal static void FillItems(ToolStripItemCollection target, IEnumerable<BaseItem> items)
        {
            // Hosted controls (combo boxes, container items) are kept: disposing their host would dispose them.
            foreach (ToolStripItem old in new List<ToolStripItem>(System.Linq.Enumerable.Cast<ToolStripItem>(target)))
                if (!(old is ToolStripControlHost)) old.Dispose();
            target.Clear();
            foreach (BaseItem i in items)
                foreach (ToolStripItem v in i.CreateViews(true)) target.Add(v);
        }
        internal bool DefaultKey(Keys k)
        {
            _inDefault = true;
            try { return base.ProcessDialogKey(k); } finally { _inDefault = false; }
        }
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (_inDefault || _owner == null) return base.ProcessDialogKey(keyData);
            var e = new KeyEventArgs(keyData);
            _owner.InternalKeyDown(e);
            return true;
        }
    }

    /// <summary>A button on a bar, a menu or a panel.</summary>
    public class ButtonItem : PopupItem
    {
        private bool _checked;
        public ButtonItem() { }
        public ButtonItem(string name) { Name = name; }
        public ButtonItem(string name, string text) : base(name, text) { }
        public event EventHandler CheckedChanged;
        public event OptionGroupChangingEventHandler OptionGroupChanging;

        public bool Checked
        {
            get { return _checked; }
            set
            {
                if (_checked == value) return;
                // The group is the item's siblings: the sub-items of its parent, or the items of its host.
                IEnumerable<BaseItem> siblings = Parent != null ? Parent.SubItems : Host?.Items;
                if (value && !string.IsNullOrEmpty(OptionGroup) && siblings != null)
                {
                    ButtonItem old = null;
                    foreach (BaseItem s in siblings) if (s != this && s is ButtonItem b && b.OptionGroup == OptionGroup && b.Checked) old = b;
                    var e = new OptionGroupChangingEventArgs(old, this);
                    OptionGroupChanging?.Invoke(this, e);
                    if (e.Cancel) return;
                    // An item bound to a command is unchecked through it, so the command (and its other items) follow.
                    if (old?.Command != null) old.Command.Checked = false;
                    else if (old != null) old.Checked = false;
                }
                _checked = value;
                UpdateViews();
                OnCheckedChanged(EventArgs.Empty);
            }
        }
        protected virtual void OnCheckedChanged(EventArgs e) { CheckedChanged?.Invoke(this, e); }
        public string OptionGroup { get; set; }
        public bool AutoCheckOnClick { get; set; }
        public bool AutoExpandOnClick { get; set; }
        public eButtonStyle ButtonStyle { get; set; }
        public eImagePosition ImagePosition { get; set; }
        /// <summary>
        /// ColorTable, FixedSize, SubItemsExpandWidth, HotTrackingStyle, SplitButton and the image
        /// paddings are only stored. In this stub a split button is chosen in CreateView from
        /// SubItems and AutoExpandOnClick, not from SplitButton, whereas DotNetBar draws and sizes
        /// the button with these properties.
        /// </summary>
        public eButtonColor ColorTable { get; set; }
        public Size FixedSize { get; set; }
        public int SubItemsExpandWidth { get; set; }
        public bool HotTrackingStyle { get; set; }
        public string Shortcut => Shortcuts.Count > 0 ? Shortcuts[0].ToString() : "";
        public ShortcutsCollection Shortcuts { get; } = new ShortcutsCollection();
        public bool SplitButton { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int ImagePaddingHorizontal { get; set; }
        public int ImagePaddingVertical { get; set; }
        private bool _italic;
        public bool FontItalic { get { return _italic; } set { _italic = value; UpdateViews(); } }

        protected override void OnClick(EventArgs e)
        {
            if (AutoCheckOnClick) Checked = !Checked;
            base.OnClick(e);
        }

        internal override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripItem v;
            if (inMenu)
            {
                var m = new ToolStripMenuItem();
                if (Shortcuts.Count > 0) m.ShortcutKeyDisplayString = Shortcuts[0].ToString();
                HookDropDown(m);
                m.Click += (s, e) => { if (SubItems.Count == 0) RaiseClick(eEventSource.Mouse); };
                v = m;
            }
            else if (SubItems.Count > 0 && AutoExpandOnClick)
            {
                var d = new ToolStripDropDownButton();
                HookDropDown(d);
                v = d;
            }
            else if (SubItems.Count > 0)
            {
                var sb = new ToolStripSplitButton();
                HookDropDown(sb);
                sb.ButtonClick += (s, e) => RaiseClick(eEventSource.Mouse);
                v = sb;
            }
            else
            {
                var b = new ToolStripButton();
                b.Click += (s, e) => RaiseClick(eEventSource.Mouse);
                v = b;
            }
            return v;
        }

        private void HookDropDown(ToolStripDropDownItem d)
        {
            if (SubItems.Count > 0) d.DropDownItems.Add(new ToolStripMenuItem(" "));
            d.DropDownOpening += (s, e) =>
            {
                if (!BeforePopup()) { d.DropDown.Close(); return; }
                Expanded = true;
                ItemPopup.FillItems(d.DropDownItems, SubItems);
            };
            d.DropDownClosed += (s, e) => { Expanded = false; AfterPopup(); };
        }

        internal override void ApplyView(ToolStripItem v)
        {
            base.ApplyView(v);
            if (v is ToolStripButton b) b.Checked = _checked;
            else if (v is ToolStripMenuItem m) m.Checked = _checked;
            if (Image == null && ImageIndex >= 0) v.ImageIndex = ImageIndex;
            if (ButtonStyle == eButtonStyle.Default && Image != null && !(v is ToolStripMenuItem)) v.DisplayStyle = ToolStripItemDisplayStyle.Image;
            else v.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            if (ImagePosition == eImagePosition.Top) v.TextImageRelation = TextImageRelation.ImageAboveText;
            if (_italic && v.Font != null && !v.Font.Italic) v.Font = new Font(v.Font, v.Font.Style | FontStyle.Italic);
        }
    }

    public class ShortcutsCollection : Collection<eShortcut> { }

    public class LabelItem : BaseItem
    {
        public LabelItem() { }
        public LabelItem(string name) { Name = name; }
        public LabelItem(string name, string text) : base(name, text) { }
        /// <summary>
        /// ImagePosition, paddings, colours, WordWrap, Width, border and TextAlignment are only
        /// stored. The ToolStripLabel view takes only what BaseItem.ApplyView sets, whereas
        /// DotNetBar draws the label with them.
        /// </summary>
        public eImagePosition ImagePosition { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingBottom { get; set; }
        public Color SingleLineColor { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public bool WordWrap { get; set; }
        public int Width { get; set; }
        public eBorderSide BorderSide { get; set; }
        public eBorderType BorderType { get; set; }
        public StringAlignment TextAlignment { get; set; }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            return new ToolStripLabel();
        }
    }

    public class CheckBoxChangeEventArgs : EventArgs
    {
        public CheckBoxChangeEventArgs(CheckBoxItem item, eEventSource source) { CheckBoxItem = item; EventSource = source; }
        public CheckBoxItem CheckBoxItem { get; }
        public eEventSource EventSource { get; }
    }
    public delegate void CheckBoxChangeEventHandler(object sender, CheckBoxChangeEventArgs e);

    public class CheckBoxItem : BaseItem
    {
        private bool _checked;
        public CheckBoxItem() { }
        public CheckBoxItem(string name, string text) : base(name, text) { }
        public event CheckBoxChangeEventHandler CheckedChanged;
        public bool Checked
        {
            get { return _checked; }
            set { SetChecked(value, eEventSource.Code); }
        }
        private void SetChecked(bool value, eEventSource source)
        {
            if (_checked == value) return;
            _checked = value;
            UpdateViews();
            CheckedChanged?.Invoke(this, new CheckBoxChangeEventArgs(this, source));
        }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var m = new ToolStripMenuItem { CheckOnClick = false };
            m.Click += (s, e) => { SetChecked(!Checked, eEventSource.Mouse); RaiseClick(eEventSource.Mouse); };
            return m;
        }
        internal override void ApplyView(ToolStripItem v)
        {
            base.ApplyView(v);
            if (v is ToolStripMenuItem m) m.Checked = _checked;
        }
    }

    /// <summary>A combo box on a bar.</summary>
    public class ComboBoxItem : BaseItem
    {
        private readonly ToolStripComboBox _box = new ToolStripComboBox();
        public ComboBoxItem() { _box.SelectedIndexChanged += (s, e) => SelectedIndexChanged?.Invoke(this, e); }
        public ComboBoxItem(string name, string text) : this() { Name = name; Text = text; }
        public event EventHandler SelectedIndexChanged;
        public ComboBox.ObjectCollection Items => _box.Items;
        public ComboBox ComboBoxEx => _box.ComboBox;
        public int SelectedIndex { get { return _box.SelectedIndex; } set { _box.SelectedIndex = value; } }
        public object SelectedItem { get { return _box.SelectedItem; } set { _box.SelectedItem = value; } }
        public int ComboWidth { get { return _box.Width; } set { _box.Width = value; } }
        public int DropDownHeight { get { return _box.DropDownHeight; } set { _box.DropDownHeight = value; } }
        public int DropDownWidth { get { return _box.DropDownWidth; } set { _box.DropDownWidth = value; } }
        /// <summary>
        /// ItemHeight is only stored and is never passed on to the ToolStripComboBox, unlike the
        /// properties around it.
        /// </summary>
        public int ItemHeight { get; set; }
        public ComboBoxStyle DropDownStyle { get { return _box.DropDownStyle; } set { _box.DropDownStyle = value; } }
        internal override IEnumerable<ToolStripItem> CreateViews(bool inMenu)
        {
            if (!Views.Contains(_box)) { Views.Add(_box); _box.Tag = this; }
            yield return _box;
        }
        internal override void ApplyView(ToolStripItem v) { v.Enabled = Enabled; v.Available = Visible; }
    }

    /// <summary>Hosts a control among the items.</summary>
    public class ControlContainerItem : BaseItem
    {
        private Control _control;
        private ToolStripControlHost _host;
        public ControlContainerItem() { }
        public ControlContainerItem(string name) : base(name) { }
        public ControlContainerItem(string name, string text) : base(name, text) { }
        public bool AllowItemResize { get; set; }
        /// <summary>
        /// AllowItemResize and MenuVisibility are only stored.
        /// </summary>
        public eMenuVisibility MenuVisibility { get; set; }
        public Control Control { get { return _control; } set { _control = value; RequestHostRebuild(); } }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            if (_control == null) return null;
            if (_host == null || _host.Control != _control) _host = new ToolStripControlHost(_control);
            return _host;
        }
        internal override void ApplyView(ToolStripItem v) { v.Enabled = Enabled; v.Available = Visible; v.Tag = this; }
    }

    /// <summary>Groups items; its sub-items are shown in its place.</summary>
    public class ItemContainer : BaseItem
    {
        public ItemContainer() { }
        /// <summary>
        /// LayoutOrientation, BackgroundStyle, MultiLine and MinimumSize are only stored. The
        /// container draws nothing itself, and its sub-items' views are added flat into the host's
        /// strip or menu.
        /// </summary>
        public eOrientation LayoutOrientation { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool MultiLine { get; set; }
        public Size MinimumSize { get; set; }
        internal override IEnumerable<ToolStripItem> CreateViews(bool inMenu)
        {
            if (BeginGroup) yield return new ToolStripSeparator();
            foreach (BaseItem i in SubItems)
                foreach (ToolStripItem v in i.CreateViews(inMenu)) yield return v;
        }
    }

    public class GalleryContainer : ItemContainer
    {
        /// <summary>
        /// These gallery flags are only stored, so a gallery shows like a plain ItemContainer, with
        /// no gallery popup or scrolling.
        /// </summary>
        public bool EnableGalleryPopup { get; set; }
        public bool PopupUsesStandardScrollbars { get; set; }
        public bool StretchGallery { get; set; }
    }

    /// <summary>A button whose popup picks a colour.</summary>
    public class ColorPickerDropDown : ButtonItem
    {
        private Color _selected = Color.Empty;
        public ColorPickerDropDown() { }
        public ColorPickerDropDown(string name, string text) : base(name, text) { }
        public event EventHandler SelectedColorChanged;
        /// <summary>
        /// SelectedColorImageRectangle is only stored, so the selected colour is not painted onto
        /// the button's image.
        /// </summary>
        public Rectangle SelectedColorImageRectangle { get; set; }
        public Color SelectedColor
        {
            get { return _selected; }
            set { _selected = value; SelectedColorChanged?.Invoke(this, EventArgs.Empty); }
        }
        /// <summary>
        /// A click here opens the standard Windows Forms ColorDialog, not DotNetBar's own colour
        /// popup. The dialog starts from black when no colour has been chosen, and SelectedColor
        /// changes only on OK.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            using (var d = new ColorDialog { Color = _selected.IsEmpty ? Color.Black : _selected })
                if (d.ShowDialog() == DialogResult.OK) SelectedColor = d.Color;
            base.OnClick(e);
        }
    }
}
