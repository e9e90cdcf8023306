// Stand-in for DevComponents DotNetBar, written from the project's callers: DevComponents.Editors
// (ComboItem, DoubleInput).
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace DevComponents.Editors
{
    /// <summary>An entry of a ComboBoxEx; the list shows its Text.</summary>
    public class ComboItem
    {
        public ComboItem() { }
        public ComboItem(string text) { Text = text; }
        public string Text { get; set; }
        public object Value { get; set; }
        public object Tag { get; set; }
        public Image Image { get; set; }
        public string Name { get; set; }
        public override string ToString() { return Text ?? ""; }
    }

    [System.ComponentModel.TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
    public class InputButtonSettings
    {
        public bool Visible { get; set; }
        public eShortcut Shortcut { get; set; }
        public string Text { get; set; }
    }

    /// <summary>A number box with up/down buttons.</summary>
    public class DoubleInput : NumericUpDown, System.ComponentModel.ISupportInitialize
    {
        // While the designer sets it up (BeginInit to EndInit) a change of range raises no ValueChanged.
        private bool m_initializing;
        void System.ComponentModel.ISupportInitialize.BeginInit() { m_initializing = true; BeginInit(); }
        void System.ComponentModel.ISupportInitialize.EndInit() { EndInit(); m_initializing = false; }
        protected override void OnValueChanged(EventArgs e) { if (!m_initializing) base.OnValueChanged(e); }
        public DoubleInput() { DecimalPlaces = 2; Minimum = decimal.MinValue; Maximum = decimal.MaxValue; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public InputButtonSettings ButtonFreeText { get; } = new InputButtonSettings();
        /// <summary>
        /// ShowUpDown is only stored, so the NumericUpDown buttons stay visible when it is false,
        /// unlike DotNetBar, where false hides them.
        /// </summary>
        public bool ShowUpDown { get; set; } = true;
        public new double Value { get { return (double)base.Value; } set { base.Value = Clamp(value); } }
        public double MinValue { get { return (double)Minimum; } set { Minimum = (decimal)value; } }
        public double MaxValue { get { return (double)Maximum; } set { Maximum = (decimal)value; } }
        public new double Increment { get { return (double)base.Increment; } set { base.Increment = (decimal)value; } }
        private decimal Clamp(double v) { decimal d = (decimal)v; return d < Minimum ? Minimum : d > Maximum ? Maximum : d; }
    }
}
