// Stand-in for DevComponents DotNetBar, written from the project's callers: the plain controls
// (ButtonX, LabelX, PanelEx, CalloutPanel, ColorPickerButton), built on their Windows Forms kin.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class MarkupLinkClickEventArgs : EventArgs
    {
        public MarkupLinkClickEventArgs(string name, string href) { Name = name; HRef = href; }
        public string Name { get; }
        public string HRef { get; }
    }
    public delegate void MarkupLinkClickEventHandler(object sender, MarkupLinkClickEventArgs e);

    internal static class Markup
    {
        private static readonly Regex Tag = new Regex("<[^<>]+>");
        internal static bool Has(string text) { return !string.IsNullOrEmpty(text) && Tag.IsMatch(text); }
        /// <summary>The text as shown: tags dropped, <br/> as line breaks, entities decoded.</summary>
        internal static string Plain(string text)
        {
            if (!Has(text)) return text;
            string t = Regex.Replace(text, "<br\\s*/?>", "\n", RegexOptions.IgnoreCase);
            t = Tag.Replace(t, "");
            return System.Net.WebUtility.HtmlDecode(t);
        }
        /// <summary>The first link of the text (name and href).</summary>
        internal static MarkupLinkClickEventArgs FirstLink(string text)
        {
            if (string.IsNullOrEmpty(text)) return null;
            Match m = Regex.Match(text, "<a(?:\\s+href=\"(?<h>[^\"]*)\")?(?:\\s+name=\"(?<n>[^\"]*)\")?[^>]*>", RegexOptions.IgnoreCase);
            return m.Success ? new MarkupLinkClickEventArgs(m.Groups["n"].Value, m.Groups["h"].Value) : null;
        }
        internal static ContentAlignment Align(StringAlignment h, StringAlignment v)
        {
            int col = h == StringAlignment.Near ? 0 : h == StringAlignment.Center ? 1 : 2;
            int row = v == StringAlignment.Near ? 0 : v == StringAlignment.Center ? 1 : 2;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }

    /// <summary>A label that shows its text (markup tags are dropped).</summary>
    public class LabelX : Label
    {
        private StringAlignment _h = StringAlignment.Near, _v = StringAlignment.Center;
        public LabelX() { TextAlign = ContentAlignment.MiddleLeft; }
        public event MarkupLinkClickEventHandler MarkupLinkClick;
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        /// <summary>
        /// PaddingTop and PaddingBottom are never used in drawing, and PaddingLeft and PaddingRight
        /// apply only when the text has markup or WordWrap is on; DotNetBar's LabelX pads on all
        /// four sides.
        /// </summary>
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingBottom { get; set; }
        public Color SingleLineColor { get; set; }
        public eBorderSide BorderSide { get; set; }
        public eBorderType BorderType { get; set; }
        public bool WordWrap { get; set; }
        public bool ThemeAware { get; set; }
        public bool AntiAlias { get; set; }
        public StringAlignment TextAlignment { get { return _h; } set { _h = value; TextAlign = Markup.Align(_h, _v); } }
        public StringAlignment TextLineAlignment { get { return _v; } set { _v = value; TextAlign = Markup.Align(_h, _v); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!Markup.Has(Text) && !WordWrap) { base.OnPaint(e); return; }
            var flags = TextFormatFlags.WordBreak;
            if (_h == StringAlignment.Center) flags |= TextFormatFlags.HorizontalCenter; else if (_h == StringAlignment.Far) flags |= TextFormatFlags.Right;
            if (_v == StringAlignment.Center) flags |= TextFormatFlags.VerticalCenter; else if (_v == StringAlignment.Far) flags |= TextFormatFlags.Bottom;
            TextRenderer.DrawText(e.Graphics, Markup.Plain(Text), Font, new Rectangle(PaddingLeft, 0, Width - PaddingLeft - PaddingRight, Height), Enabled ? ForeColor : SystemColors.GrayText, flags);
        }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            // A click anywhere on the label raises MarkupLinkClick for the first link in the text;
            // DotNetBar raises it only when that link itself is clicked.
            MarkupLinkClickEventArgs l = Markup.FirstLink(Text);
            if (l != null) MarkupLinkClick?.Invoke(this, l);
        }
    }

    /// <summary>A push button that may open a popup of sub-items and run a bound command.</summary>
    public class ButtonX : Button, ICommandSource
    {
        private ICommand _command;
        private bool _checked;
        private string _tooltip;
        private ToolTip _tip;
        public ButtonX() { SubItems = new SubItemsCollection(null); }
        public event EventHandler CheckedChanged;
        public SubItemsCollection SubItems { get; }
        public eButtonColor ColorTable { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public eButtonTextAlignment TextAlignment { get; set; }
        public eHotTrackingStyle HotTrackingStyle { get; set; }
        public eImagePosition ImagePosition
        {
            // Bottom and Right read back as Left here, unlike DotNetBar's ButtonX, which returns
            // the position that was set.
            get { return TextImageRelation == TextImageRelation.ImageAboveText ? eImagePosition.Top : eImagePosition.Left; }
            set { TextImageRelation = value == eImagePosition.Top ? TextImageRelation.ImageAboveText : value == eImagePosition.Bottom ? TextImageRelation.TextAboveImage : value == eImagePosition.Right ? TextImageRelation.TextBeforeImage : TextImageRelation.ImageBeforeText; }
        }
        public bool AntiAlias { get; set; }
        public bool ThemeAware { get; set; }
        public bool AutoCheckOnClick { get; set; }
        public bool AutoExpandOnClick { get; set; }
        public bool FocusCuesEnabled { get; set; } = true;
        public bool SplitButton { get; set; }
        public int ImagePaddingHorizontal { get; set; }
        public int ImagePaddingVertical { get; set; }
        public int ImageTextSpacing { get; set; }
        public event EventHandler PopupOpen;
        public event EventHandler PopupClose;
        public object CommandParameter { get; set; }
        public ICommand Command
        {
            get { return _command; }
            set { (_command as Command)?.Unbind(this); _command = value; (_command as Command)?.Bind(this); }
        }
        public bool Checked
        {
            get { return _checked; }
            set { if (_checked == value) return; _checked = value; Invalidate(); CheckedChanged?.Invoke(this, EventArgs.Empty); }
        }
        public string Tooltip
        {
            get { return _tooltip; }
            set { _tooltip = value; if (_tip == null) _tip = new ToolTip(); _tip.SetToolTip(this, value); }
        }
        public bool Expanded { get; set; }

        protected override void OnClick(EventArgs e)
        {
            if (AutoCheckOnClick) Checked = !Checked;
            // With SplitButton on and AutoExpandOnClick off, this stub never opens the popup
            // because it has no arrow part; DotNetBar's split button opens the popup from its
            // arrow.
            if (SubItems.Count > 0 && (AutoExpandOnClick || !SplitButton))
            {
                var p = new ItemPopup(null);
                PopupOpen?.Invoke(this, EventArgs.Empty);
                p.Fill(SubItems);
                p.Closed += (s, a) => { Expanded = false; PopupClose?.Invoke(this, EventArgs.Empty); };
                Expanded = true;
                p.Show(this, new Point(0, Height));
                if (AutoExpandOnClick) return;
            }
            base.OnClick(e);
            _command?.Execute(this);
        }
        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            if (_checked) ControlPaint.DrawBorder(pevent.Graphics, ClientRectangle, SystemColors.Highlight, ButtonBorderStyle.Solid);
        }
        protected override void Dispose(bool disposing)
        {
            if (disposing) { Command = null; _tip?.Dispose(); }
            base.Dispose(disposing);
        }
    }

    /// <summary>A panel that lays out its children and may show a text.</summary>
    public class PanelEx : Panel
    {
        public PanelEx() { SetStyle(ControlStyles.ResizeRedraw, true); }
        public event MarkupLinkClickEventHandler MarkupLinkClick;
        public ItemStyle Style { get; } = new ItemStyle();
        public ItemStyle StyleMouseDown { get; } = new ItemStyle();
        public ItemStyle StyleMouseOver { get; } = new ItemStyle();
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public bool AntiAlias { get; set; }
        public bool ThemeAware { get; set; }
        public bool DisabledBackColor { get; set; }
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get { return base.Text; } set { base.Text = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Only BackColor1 is painted, as one solid fill, and StyleMouseDown and StyleMouseOver
            // are never applied, whereas DotNetBar's PanelEx switches to those styles on mouse
            // down and hover.
            Color back = Style.BackColor1.Color;
            if (!back.IsEmpty)
                using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, ClientRectangle);
            if (Style.Border != eBorderType.None)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Style.BorderColor.Resolve(SystemColors.ControlDark), ButtonBorderStyle.Solid);
            if (!string.IsNullOrEmpty(Text))
            {
                var flags = TextFormatFlags.WordBreak | TextFormatFlags.VerticalCenter;
                if (Style.Alignment == StringAlignment.Center) flags |= TextFormatFlags.HorizontalCenter;
                else if (Style.Alignment == StringAlignment.Far) flags |= TextFormatFlags.Right;
                var r = new Rectangle(Style.MarginLeft, Style.MarginTop, Width - Style.MarginLeft - Style.MarginRight, Height - Style.MarginTop - Style.MarginBottom);
                TextRenderer.DrawText(e.Graphics, Markup.Plain(Text), Font, r, Style.ForeColor.Resolve(ForeColor), flags);
            }
        }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            MarkupLinkClickEventArgs l = Markup.FirstLink(Text);
            if (l != null) MarkupLinkClick?.Invoke(this, l);
        }
    }

    /// <summary>A button that picks a colour.</summary>
    public class ColorPickerButton : ButtonX
    {
        private Color _selected = Color.Empty;
        public event EventHandler SelectedColorChanged;
        public Rectangle SelectedColorImageRectangle { get; set; }
        public Color SelectedColor
        {
            get { return _selected; }
            set { _selected = value; Invalidate(); SelectedColorChanged?.Invoke(this, EventArgs.Empty); }
        }
        protected override void OnClick(EventArgs e)
        {
            // This stub uses the standard Windows Forms ColorDialog in place of DotNetBar's colour
            // popup.
            using (var d = new ColorDialog { Color = _selected.IsEmpty ? Color.Black : _selected })
                if (d.ShowDialog(this) == DialogResult.OK) SelectedColor = d.Color;
            base.OnClick(e);
        }
        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            if (!_selected.IsEmpty && !SelectedColorImageRectangle.IsEmpty)
                using (var b = new SolidBrush(_selected)) pevent.Graphics.FillRectangle(b, SelectedColorImageRectangle);
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    public enum CalloutAlignment { Near, Center, Far }
    public enum CalloutClickAction { None, Close, Toggle }

    /// <summary>A panel with a callout pointer; shown as a plain panel.</summary>
    public class CalloutPanel : Panel
    {
        public ItemStyle Style { get; } = new ItemStyle();
        public CalloutAlignment CalloutAlignment { get; set; }
        public CalloutClickAction CalloutClickAction { get; set; }
        public bool CloseButtonVisible { get; set; }
        public bool ExpandButtonVisible { get; set; }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Style.BorderColor.Resolve(SystemColors.ControlDark), ButtonBorderStyle.Solid);
        }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            // Toggle does nothing in this stub, and the close and expand buttons are never drawn.
            if (CalloutClickAction == CalloutClickAction.Close) Visible = false;
        }
    }
}
