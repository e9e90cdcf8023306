// Stand-in for DevComponents DotNetBar, written from the project's callers: input controls of
// DevComponents.DotNetBar.Controls (TextBoxX, CheckBoxX, ComboBoxEx, CircularProgress, Slider, ...).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Controls
{
    /// <summary>Settings of a button inside a text box.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class InputButtonSettings
    {
        internal readonly Button Button = new Button { Dock = DockStyle.Right, Width = 20, Visible = false, Text = "…", TabStop = false, Cursor = Cursors.Default };
        private bool _visible;
        /// <summary>The button's own setting, whether or not its text box is shown yet.</summary>
        public bool Visible { get { return _visible; } set { _visible = value; Button.Visible = value; } }
        public string Text { get { return Button.Text; } set { Button.Text = value; } }
        public Image Image { get { return Button.Image; } set { Button.Image = value; } }
        public bool Enabled { get { return Button.Enabled; } set { Button.Enabled = value; } }
        public string Tooltip { get; set; }
    }

    /// <summary>A text box with a watermark and up to two buttons of its own.</summary>
    public class TextBoxX : TextBox
    {
        public TextBoxX()
        {
            ButtonCustom.Button.Click += (s, e) => OnButtonCustomClick(EventArgs.Empty);
            ButtonCustom2.Button.Click += (s, e) => OnButtonCustom2Click(EventArgs.Empty);
            Controls.Add(ButtonCustom.Button);
            Controls.Add(ButtonCustom2.Button);
        }
        public event EventHandler ButtonCustomClick;
        public event EventHandler ButtonCustom2Click;
        public InputButtonSettings ButtonCustom { get; } = new InputButtonSettings();
        public InputButtonSettings ButtonCustom2 { get; } = new InputButtonSettings();
        /// <summary>
        /// Border is never read, so the box keeps its standard Windows Forms border instead of the
        /// styled one DotNetBar draws.
        /// </summary>
        public ElementStyle Border { get; } = new ElementStyle();
        /// <summary>
        /// WatermarkText, WatermarkFont, WatermarkColor and WatermarkEnabled are only stored, and
        /// no watermark is ever drawn, unlike DotNetBar, which shows the watermark text while the
        /// box is empty.
        /// </summary>
        public string WatermarkText { get; set; }
        public Font WatermarkFont { get; set; }
        public Color WatermarkColor { get; set; } = SystemColors.GrayText;
        public bool WatermarkEnabled { get; set; } = true;
        public eDotNetBarStyle Style { get; set; }
        public bool PreventEnterBeep { get; set; }
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (PreventEnterBeep && e.KeyChar == '\r' && !Multiline) e.Handled = true;
            base.OnKeyPress(e);
        }
        protected virtual void OnButtonCustomClick(EventArgs e) { ButtonCustomClick?.Invoke(this, e); }
        protected virtual void OnButtonCustom2Click(EventArgs e) { ButtonCustom2Click?.Invoke(this, e); }
    }

    /// <summary>A text box with a drop-down; the drop-down is not used by the callers.</summary>
    public class TextBoxDropDown : TextBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public bool AntiAlias { get; set; }
        /// <summary>
        /// WatermarkText is only stored here and never drawn, unlike DotNetBar, which shows it
        /// while the box is empty.
        /// </summary>
        public string WatermarkText { get; set; }
    }

    public class CheckBoxX : CheckBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public bool FocusCuesEnabled { get; set; } = true;
        public object CheckValueChecked { get; set; } = "Y";
        public object CheckValueUnchecked { get; set; } = "N";
        public object CheckValueIndeterminate { get; set; }
        /// <summary>The check state as a value: CheckValueChecked / Unchecked / Indeterminate, or a bool.</summary>
        public object CheckValue
        {
            get { return CheckState == CheckState.Checked ? CheckValueChecked : CheckState == CheckState.Unchecked ? CheckValueUnchecked : CheckValueIndeterminate; }
            set
            {
                if (Equals(value, CheckValueChecked) || (value is bool b && b)) CheckState = CheckState.Checked;
                else if (value == null || Equals(value, CheckValueIndeterminate)) CheckState = ThreeState ? CheckState.Indeterminate : CheckState.Unchecked;
                else CheckState = CheckState.Unchecked;
            }
        }
        public bool ThemeAware { get; set; }
        /// <summary>RadioButton: checking the box unchecks the other radio boxes beside it.</summary>
        public eCheckBoxStyle CheckBoxStyle { get; set; }
        protected override void OnCheckedChanged(EventArgs e)
        {
            if (CheckBoxStyle == eCheckBoxStyle.RadioButton && Checked && Parent != null)
                foreach (Control c in Parent.Controls)
                    if (c != this && c is CheckBoxX x && x.CheckBoxStyle == eCheckBoxStyle.RadioButton) x.Checked = false;
            base.OnCheckedChanged(e);
        }
        protected override void OnClick(EventArgs e)
        {
            // A checked radio box stays checked when clicked again.
            bool keep = CheckBoxStyle == eCheckBoxStyle.RadioButton && Checked && AutoCheck;
            if (keep) AutoCheck = false;
            base.OnClick(e);
            if (keep) AutoCheck = true;
        }
    }

    public enum eCheckBoxStyle { CheckBox, RadioButton }

    public class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; }
        /// <summary>
        /// The watermark settings are only stored, so an empty combo box shows no watermark, unlike
        /// DotNetBar's ComboBoxEx, which draws WatermarkText while nothing is chosen.
        /// </summary>
        public string WatermarkText { get; set; }
        public Font WatermarkFont { get; set; }
        public bool WatermarkEnabled { get; set; } = true;
        public Color WatermarkColor { get; set; }
        public bool FocusCuesEnabled { get; set; }
        public bool ThemeAware { get; set; }
        public bool DisabledBackColor { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }

    public class ListViewEx : ListView
    {
        public ElementStyle Border { get; } = new ElementStyle();
        public bool DisabledBackColor { get; set; }
    }


    /// <summary>A round progress indicator: shows Value between Minimum and Maximum, or spins while running.</summary>
    public class CircularProgress : Control
    {
        private int _value, _min, _max = 100, _spin;
        private bool _running;
        private readonly Timer _timer = new Timer { Interval = 100 };
        public CircularProgress()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            _timer.Tick += (s, e) => { _spin = (_spin + 30) % 360; Invalidate(); };
        }
        public event EventHandler ValueChanged;
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public Color ProgressColor { get; set; } = SystemColors.Highlight;
        public bool ProgressTextVisible { get; set; }
        public string ProgressText { get; set; }
        public int Minimum { get { return _min; } set { _min = value; Invalidate(); } }
        public int Maximum { get { return _max; } set { _max = value; Invalidate(); } }
        public int Value
        {
            get { return _value; }
            set { value = Math.Max(_min, Math.Min(_max, value)); if (_value == value) return; _value = value; Invalidate(); ValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        public bool IsRunning
        {
            get { return _running; }
            set { _running = value; _timer.Enabled = value; Invalidate(); }
        }
        public void Start() { IsRunning = true; }
        public void Stop() { IsRunning = false; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int d = Math.Min(Width, Height) - 6;
            if (d <= 0) return;
            var r = new Rectangle((Width - d) / 2, (Height - d) / 2, d, d);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            using (var track = new Pen(SystemColors.ControlLight, 3)) e.Graphics.DrawEllipse(track, r);
            using (var pen = new Pen(ProgressColor, 3))
            {
                if (_running) e.Graphics.DrawArc(pen, r, _spin, 90);
                else if (_max > _min) e.Graphics.DrawArc(pen, r, -90, 360f * (_value - _min) / (_max - _min));
            }
            string text = ProgressText ?? (ProgressTextVisible && !_running ? _value + "%" : null);
            if (!string.IsNullOrEmpty(text))
                TextRenderer.DrawText(e.Graphics, text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
        protected override void Dispose(bool disposing)
        {
            if (disposing) _timer.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A slider with a label; a track bar underneath.</summary>
    public class Slider : TrackBar
    {
        public Slider() { AutoSize = false; TickStyle = TickStyle.None; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public string DecreaseTooltip { get; set; }
        public string IncreaseTooltip { get; set; }
        public bool FocusCuesEnabled { get; set; }
        public int TrackMarker { get; set; }
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get { return base.Text; } set { base.Text = value; } }
    }
}
