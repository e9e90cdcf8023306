// Stand-in for DevComponents DotNetBar, written from the project's callers: style types and enums.
// They exist so that the designers compile; most of them only store their values.
using System;
using System.ComponentModel;
using System.Drawing;

namespace DevComponents.DotNetBar
{
    public enum eCornerType { Inherit, Square, Rounded, Diagonal }
    public enum eDotNetBarStyle { OfficeXP, Office2000, Office2003, VS2005, Office2007, Windows7, Office2010, Metro, StyleManagerControlled, StyleManager }
    public enum eStyle { Office2007Blue, Office2007Silver, Office2007Black, Office2007VistaGlass, Office2010Silver, Office2010Blue, Office2010Black, Windows7Blue, VisualStudio2010Blue, Metro }
    public enum eButtonColor { Flat, Blue, BlueWithBackground, BlueOrb, Magenta, MagentaWithBackground, Orange, OrangeWithBackground, Office2007WithBackground, Office2010WithBackground }
    public enum eStyleBorderType { None, Solid, Dash, Dot, DashDot, DashDotDot, Double, Etched }
    [Flags] public enum eBorderSide { None = 0, Left = 1, Right = 2, Top = 4, Bottom = 8, All = 15 }
    public enum eBorderType { None, SingleLine, DoubleLine, Raised, Sunken, Etched, Bump }
    public enum eHotTrackingStyle { None, Standard, Color, Image, Underline }
    public enum ePopupAnimation { ManagerControlled, None, Fade, Slide, Unfold, Random, SystemDefault }
    public enum eItemAlignment { Near, Center, Far }
    public enum eDockSide { None, Left, Right, Top, Bottom, Document }
    public enum eOrientation { Horizontal, Vertical }
    public enum eButtonStyle { Default, TextOnlyAlways, ImageAndText }
    public enum eButtonTextAlignment { Center, Left, Right }
    public enum eImagePosition { Left, Right, Top, Bottom }
    public enum eMenuVisibility { VisibleAlways, VisibleIfRecentlyUsed }
    public enum eTooltipColor { Default, Blue, Yellow, Green, Red, Magenta, BlueMist, Lemon, Apple, Silver, Gray, Office2003, System, Info }
    public enum eTabStripAlignment { Top, Bottom, Left, Right }
    public enum eSuperTabLayoutType { SingleLine, SingleLineFit, MultiLine, MultiLineFit }
    public enum eBarType { Toolbar, MenuBar, StatusBar, DockWindow }
    public enum eLayoutType { Toolbar, TaskList, DockContainer }
    public enum eGrabHandleStyle { None, Stripe, Caption, CaptionTaskPane }
    public enum eBackgroundImagePosition { Stretch, Center, Tile, TopLeft, TopRight, BottomLeft, BottomRight }
    public enum ePopupSide { Default, Left, Right, Top, Bottom }
    public enum eAlertAnimation { None, BottomToTop, TopToBottom, LeftToRight, RightToLeft }
    public enum eEventSource { Code, Keyboard, Mouse }
    public enum eColorSchemePart
    {
        None, BarBackground, BarBackground2, BarDockedBorder, BarFloatingBorder, BarCaptionBackground, BarCaptionText,
        ItemBackground, ItemBackground2, ItemBorder, ItemText, ItemHotBackground, ItemHotText,
        PanelBackground, PanelBackground2, PanelBorder, PanelText, MenuBackground, MenuBorder
    }
    public enum eShortcut
    {
        None = 0,
        F1 = 0x70, F2, F3, F4, F5, F6, F7, F8, F9, F10, F11, F12,
        CtrlB = 0x20042, CtrlC = 0x20043, CtrlI = 0x20049, CtrlK = 0x2004B, CtrlU = 0x20055, CtrlV = 0x20056, CtrlX = 0x20058
    }

    /// <summary>A colour given directly or by a part of the colour scheme.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ColorEx
    {
        public Color Color { get; set; } = Color.Empty;
        public eColorSchemePart ColorSchemePart { get; set; }
        /// <summary>
        /// Resolve ignores ColorSchemePart, so an empty Color gives the fallback even when a scheme
        /// part is set; in DotNetBar a scheme part takes its colour from the current colour scheme.
        /// </summary>
        internal Color Resolve(Color fallback) { return Color.IsEmpty ? fallback : Color; }
    }

    /// <summary>Look of a PanelEx or CalloutPanel.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ItemStyle
    {
        public ColorEx BackColor1 { get; } = new ColorEx();
        public ColorEx BackColor2 { get; } = new ColorEx();
        public ColorEx BorderColor { get; } = new ColorEx();
        public ColorEx ForeColor { get; } = new ColorEx();
        public StringAlignment Alignment { get; set; }
        public StringAlignment LineAlignment { get; set; }
        public eBorderType Border { get; set; }
        public eBorderSide BorderSide { get; set; } = eBorderSide.All;
        public int BorderTopWidth { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int CornerDiameter { get; set; }
        public eCornerType CornerType { get; set; }
        public int GradientAngle { get; set; }
        public int MarginLeft { get; set; }
        public int MarginRight { get; set; }
        public int MarginTop { get; set; }
        public int MarginBottom { get; set; }
        public Font Font { get; set; }
        public bool WordWrap { get; set; }
    }

    /// <summary>Look of a control's background; only stored.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ElementStyle : Component
    {
        public ElementStyle() { }
        public string Name { get; set; }
        public string Class { get; set; } = "";
        public eCornerType CornerType { get; set; }
        public int CornerDiameter { get; set; }
        public Font Font { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public int BackColorGradientAngle { get; set; }
        public Color TextColor { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public Color BorderBottomColor { get; set; } = Color.Empty;
        public Color BorderTopColor { get; set; } = Color.Empty;
        public Color BorderLeftColor { get; set; } = Color.Empty;
        public Color BorderRightColor { get; set; } = Color.Empty;
        public int BorderBottomWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int MarginLeft { get; set; }
        public int MarginRight { get; set; }
        public int MarginTop { get; set; }
        public int MarginBottom { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingBottom { get; set; }
        public bool HideMnemonic { get; set; }
        public bool UseMnemonic { get; set; } = true;
        public bool WordWrap { get; set; }
        public StringAlignment TextAlignment { get; set; }
    }

    /// <summary>Holds the styles of a tree or list by name.</summary>
    public class ElementStyleCollection : System.Collections.ObjectModel.Collection<ElementStyle>
    {
        public ElementStyle this[string name]
        {
            get { foreach (ElementStyle s in this) if (s.Name == name) return s; return null; }
        }
    }

    /// <summary>Application-wide style; it stores its settings.</summary>
    public class StyleManager : Component
    {
        public StyleManager() { }
        public StyleManager(IContainer container) : this() { container?.Add(this); }
        /// <summary>
        /// ManagerStyle, ManagerColorTint and MetroColorParameters are only stored here; in
        /// DotNetBar, setting the manager's style restyles the application's DotNetBar controls.
        /// </summary>
        public eStyle ManagerStyle { get; set; }
        public Color ManagerColorTint { get; set; }
        public Metro.ColorTables.MetroColorGeneratorParameters MetroColorParameters { get; set; }
        public bool ThemeAware { get; set; }
    }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
    public struct MetroColorGeneratorParameters
    {
        public MetroColorGeneratorParameters(Color canvasColor, Color baseColor) { CanvasColor = canvasColor; BaseColor = baseColor; }
        public Color CanvasColor { get; set; }
        public Color BaseColor { get; set; }
    }
}

