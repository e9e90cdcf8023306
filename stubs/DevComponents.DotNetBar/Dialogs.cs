// Stand-in for DevComponents DotNetBar, written from the project's callers: TaskDialog (a real
// modal dialog), SuperTooltip and BalloonTip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    [Flags] public enum eTaskDialogButton { None = 0, Ok = 1, Yes = 2, No = 4, Cancel = 8, Retry = 16, Close = 32 }
    public enum eTaskDialogResult { None, Ok, Yes, No, Cancel, Retry, Close, Custom1, Custom2, Custom3 }
    public enum eTaskDialogIcon { None, Information, Help, Exclamation, Stop, Delete, Blank, ShieldOk, ShieldHelp, ShieldStop, ErrorWebLobby }

    public class TaskDialogInfo
    {
        public TaskDialogInfo() { }
        public TaskDialogInfo(string title, eTaskDialogIcon icon, string header, string text, eTaskDialogButton buttons)
        { Title = title; TaskDialogIcon = icon; Header = header; Text = text; DialogButtons = buttons; }
        public string Title { get; set; }
        public string Header { get; set; }
        public string Text { get; set; }
        public string FooterText { get; set; }
        public eTaskDialogIcon TaskDialogIcon { get; set; }
        public eTaskDialogButton DialogButtons { get; set; }
        public eTaskDialogButton DefaultButton { get; set; }
        /// <summary>Command buttons shown above the standard ones; Custom1, Custom2... when pressed.</summary>
        public Command[] Buttons { get; set; }
        public bool TopMost { get; set; }
    }

    /// <summary>Shows a modal dialog with the given texts and buttons and returns the button pressed.</summary>
    public static class TaskDialog
    {
        private static Form _open;

        public static eTaskDialogResult Show(TaskDialogInfo info) { return Show(null, info); }
        public static eTaskDialogResult Show(string title, eTaskDialogIcon icon, string header, string text, eTaskDialogButton buttons)
        { return Show(null, new TaskDialogInfo(title, icon, header, text, buttons)); }

        /// <summary>
        /// Only the title, header, text, command buttons and standard buttons are shown here.
        /// TaskDialogIcon and FooterText are never drawn, unlike DotNetBar's TaskDialog, which
        /// shows both the icon and the footer.
        /// </summary>
        public static eTaskDialogResult Show(IWin32Window owner, TaskDialogInfo info)
        {
            eTaskDialogResult result = eTaskDialogResult.None;
            using (var f = new Form
            {
                Text = info.Title ?? "", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false,
                ShowInTaskbar = false, StartPosition = owner == null ? FormStartPosition.CenterScreen : FormStartPosition.CenterParent,
                Width = 460, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, TopMost = info.TopMost
            })
            {
                var flow = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, Dock = DockStyle.Fill, Padding = new Padding(12), WrapContents = false };
                f.Controls.Add(flow);
                if (!string.IsNullOrEmpty(info.Header))
                    flow.Controls.Add(new Label { Text = Markup.Plain(info.Header), AutoSize = true, MaximumSize = new Size(420, 0), Font = new Font(f.Font.FontFamily, f.Font.Size + 3, FontStyle.Bold) });
                if (!string.IsNullOrEmpty(info.Text))
                    flow.Controls.Add(new Label { Text = Markup.Plain(info.Text), AutoSize = true, MaximumSize = new Size(420, 0), Margin = new Padding(3, 8, 3, 8) });
                int n = 0;
                foreach (Command c in info.Buttons ?? new Command[0])
                {
                    var r = eTaskDialogResult.Custom1 + n++;
                    var b = new Button { Text = Markup.Plain(c.Text), Image = c.Image, TextImageRelation = TextImageRelation.ImageBeforeText, AutoSize = true, MinimumSize = new Size(420, 0), Enabled = c.Enabled, TextAlign = ContentAlignment.MiddleLeft };
                    b.Click += (s, e) => { result = r; c.Execute(); if (f.Visible) f.Close(); };
                    flow.Controls.Add(b);
                }
                var row = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, AutoSize = true, MinimumSize = new Size(420, 0), Margin = new Padding(3, 8, 3, 3) };
                flow.Controls.Add(row);
                var order = new[] { eTaskDialogButton.Close, eTaskDialogButton.Cancel, eTaskDialogButton.Retry, eTaskDialogButton.No, eTaskDialogButton.Yes, eTaskDialogButton.Ok };
                foreach (eTaskDialogButton k in order)
                {
                    if ((info.DialogButtons & k) == 0) continue;
                    var r = (eTaskDialogResult)Enum.Parse(typeof(eTaskDialogResult), k.ToString());
                    var b = new Button { Text = k == eTaskDialogButton.Ok ? "OK" : k.ToString() };
                    b.Click += (s, e) => { result = r; f.Close(); };
                    row.Controls.Add(b);
                    if (k == info.DefaultButton || f.AcceptButton == null) f.AcceptButton = b;
                    if (k == eTaskDialogButton.Cancel || k == eTaskDialogButton.No || k == eTaskDialogButton.Close) f.CancelButton = b;
                }
                _open = f;
                try { f.ShowDialog(owner); }
                finally { _open = null; }
            }
            return _closeResult.HasValue ? Take() : result;
        }

        private static eTaskDialogResult? _closeResult;
        private static eTaskDialogResult Take() { var r = _closeResult.Value; _closeResult = null; return r; }

        /// <summary>Closes the open dialog, which then returns the given result.</summary>
        public static void Close(eTaskDialogResult result)
        {
            if (_open == null) return;
            _closeResult = result;
            _open.Close();
        }
        public static void Close() { Close(eTaskDialogResult.None); }
    }

    public class SuperTooltipInfo
    {
        public SuperTooltipInfo() { }
        public SuperTooltipInfo(string header, string footer, string body, Image bodyImage, Image footerImage, eTooltipColor color)
        { HeaderText = header; FooterText = footer; BodyText = body; BodyImage = bodyImage; FooterImage = footerImage; Color = color; }
        public SuperTooltipInfo(string header, string footer, string body, Image bodyImage, Image footerImage, eTooltipColor color, bool headerVisible, bool footerVisible, Size customSize)
            : this(header, footer, body, bodyImage, footerImage, color) { HeaderVisible = headerVisible; FooterVisible = footerVisible; CustomSize = customSize; }
        public string HeaderText { get; set; }
        public string BodyText { get; set; }
        public string FooterText { get; set; }
        public Image BodyImage { get; set; }
        public Image FooterImage { get; set; }
        /// <summary>
        /// Color is stored but never read in this stub, where the tooltip window always uses
        /// SystemColors.Info. DotNetBar's SuperTooltip uses it to choose the tooltip's color
        /// scheme.
        /// </summary>
        public eTooltipColor Color { get; set; }
        public bool HeaderVisible { get; set; } = true;
        public bool FooterVisible { get; set; } = true;
        public Size CustomSize { get; set; }
    }

    public class SuperTooltipEventArgs : CancelEventArgs
    {
        public SuperTooltipEventArgs(object source, SuperTooltipInfo info, Point location) { Source = source; TooltipInfo = info; Location = location; }
        public object Source { get; }
        public SuperTooltipInfo TooltipInfo { get; set; }
        public Point Location { get; set; }
    }
    public delegate void SuperTooltipEventHandler(object sender, SuperTooltipEventArgs e);

    /// <summary>Something other than a control or an item that shows a super tooltip.</summary>
    public interface ISuperTooltipInfoProvider
    {
        Rectangle ComponentRectangle { get; }
        Rectangle Location { get; set; }
        void Show();
        void Hide();
        event EventHandler DisplayTooltip;
        event EventHandler HideTooltip;
    }

    /// <summary>Shows a rich tooltip for controls, items and providers.</summary>
    public class SuperTooltip : Component
    {
        private readonly Dictionary<object, SuperTooltipInfo> _infos = new Dictionary<object, SuperTooltipInfo>();
        private Form _window;
        public SuperTooltip() { }
        public SuperTooltip(IContainer container) : this() { container?.Add(this); }
        public event SuperTooltipEventHandler BeforeTooltipDisplay;
        public event EventHandler TooltipClosed;
        public Font DefaultFont { get; set; }
        public string LicenseKey { get; set; }
        public bool ShowTooltipForFocusedControl { get; set; } = true;
        public bool IsTooltipVisible => _window != null && _window.Visible;

        public SuperTooltipInfo GetSuperTooltip(object component)
        {
            SuperTooltipInfo i; return component != null && _infos.TryGetValue(component, out i) ? i : null;
        }

        /// <summary>Attaches (or, with Nothing, removes) the tooltip of a control, an item or a provider.</summary>
        public void SetSuperTooltip(object component, SuperTooltipInfo info)
        {
            if (component == null) return;
            bool known = _infos.ContainsKey(component);
            if (info == null) { _infos.Remove(component); return; }
            _infos[component] = info;
            if (known) return;
            if (component is Control c)
            {
                c.MouseHover += (s, e) => ShowFor(c, Cursor.Position);
                c.MouseLeave += (s, e) => HideTooltip();
            }
            else if (component is BaseItem item)
            {
                item.MouseEnter += (s, e) => ShowFor(item, Cursor.Position);
                item.MouseLeave += (s, e) => HideTooltip();
            }
            else if (component is ISuperTooltipInfoProvider p)
            {
                p.DisplayTooltip += (s, e) => ShowFor(p, p.ComponentRectangle.Location);
                p.HideTooltip += (s, e) => HideTooltip();
            }
        }

        public void ShowTooltip(object component) { ShowFor(component, Cursor.Position); }
        public void ShowTooltip(object component, Point screenLocation) { ShowFor(component, screenLocation); }

        private void ShowFor(object component, Point at)
        {
            SuperTooltipInfo info = GetSuperTooltip(component);
            if (info == null) return;
            var e = new SuperTooltipEventArgs(component, info, new Point(at.X, at.Y + 20));
            BeforeTooltipDisplay?.Invoke(this, e);
            if (e.Cancel || e.TooltipInfo == null) return;
            HideTooltip();
            info = e.TooltipInfo;
            _window = new TooltipWindow(info, DefaultFont ?? Control.DefaultFont) { Location = e.Location };
            _window.Show();
        }

        public void HideTooltip()
        {
            if (_window == null) return;
            _window.Close();
            _window.Dispose();
            _window = null;
            TooltipClosed?.Invoke(this, EventArgs.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) HideTooltip();
            base.Dispose(disposing);
        }

        private sealed class TooltipWindow : Form
        {
            public TooltipWindow(SuperTooltipInfo info, Font font)
            {
                FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; TopMost = true; StartPosition = FormStartPosition.Manual;
                AutoSize = true; AutoSizeMode = AutoSizeMode.GrowAndShrink; BackColor = SystemColors.Info; Font = font;
                int width = info.CustomSize.Width > 0 ? info.CustomSize.Width : 260;
                var flow = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, Padding = new Padding(6), WrapContents = false };
                if (info.HeaderVisible && !string.IsNullOrEmpty(info.HeaderText))
                    flow.Controls.Add(new Label { Text = Markup.Plain(info.HeaderText), AutoSize = true, MaximumSize = new Size(width, 0), Font = new Font(font, FontStyle.Bold) });
                if (!string.IsNullOrEmpty(info.BodyText))
                    flow.Controls.Add(new Label { Text = Markup.Plain(info.BodyText), AutoSize = true, MaximumSize = new Size(width, 0), Image = info.BodyImage, ImageAlign = ContentAlignment.TopLeft });
                // Only the footer text is shown. FooterImage is never read here, unlike DotNetBar,
                // which draws the image beside the footer.
                if (info.FooterVisible && !string.IsNullOrEmpty(info.FooterText))
                    flow.Controls.Add(new Label { Text = Markup.Plain(info.FooterText), AutoSize = true, MaximumSize = new Size(width, 0) });
                Controls.Add(flow);
            }
            protected override bool ShowWithoutActivation => true;
        }
    }

    /// <summary>Shows a balloon with a caption and text beside a control.</summary>
    public class BalloonTip : Component
    {
        private readonly Dictionary<Control, string> _captions = new Dictionary<Control, string>();
        private readonly Dictionary<Control, string> _texts = new Dictionary<Control, string>();
        private ToolTip _tip;
        public BalloonTip() { }
        public BalloonTip(IContainer container) : this() { container?.Add(this); }
        public event CancelEventHandler BalloonClosing;
        /// <summary>
        /// AlertAnimation, CaptionImage and ShowCloseButton are stored but never used by
        /// ShowBalloon, which shows a plain WinForms balloon ToolTip. DotNetBar's BalloonTip
        /// animates, draws the caption image and offers a close button.
        /// </summary>
        public eAlertAnimation AlertAnimation { get; set; }
        public int AutoCloseTimeOut { get; set; }
        public Image CaptionImage { get; set; }
        public bool ShowCloseButton { get; set; } = true;
        public void SetBalloonCaption(Control c, string caption) { _captions[c] = caption; }
        public void SetBalloonText(Control c, string text) { _texts[c] = text; }
        public void Remove(Control c) { _captions.Remove(c); _texts.Remove(c); }
        public string GetBalloonCaption(Control c) { string s; return _captions.TryGetValue(c, out s) ? s : null; }
        public string GetBalloonText(Control c) { string s; return _texts.TryGetValue(c, out s) ? s : null; }

        public void ShowBalloon(Control c)
        {
            CloseBalloon();
            _tip = new ToolTip { IsBalloon = true, ToolTipTitle = GetBalloonCaption(c) ?? "" };
            string text = GetBalloonText(c);
            int ms = AutoCloseTimeOut > 0 ? AutoCloseTimeOut * 1000 : 5000;
            _tip.Show(string.IsNullOrEmpty(text) ? (GetBalloonCaption(c) ?? "") : text, c, 0, c.Height, ms);
        }
        public void CloseBalloon()
        {
            if (_tip == null) return;
            var e = new CancelEventArgs();
            BalloonClosing?.Invoke(this, e);
            if (e.Cancel) return;
            _tip.Dispose();
            _tip = null;
        }
        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip?.Dispose();
            base.Dispose(disposing);
        }
    }
}
