// Stand-in for MigraDoc.Rendering.Forms.DocumentPreview, which MigraDocCore lacks: a control
// that lays out a Document with MigraDocCore's DocumentRenderer and shows one page at a time.
using System;
using System.Drawing;
using System.Windows.Forms;
using MigraDocCore.DocumentObjectModel;
using Color = System.Drawing.Color;

namespace MigraDocCore.Rendering.Forms
{
    /// <summary>
    /// Lays out the Document given to the Document property with DocumentRenderer and paints one
    /// page, scaled by Zoom, through PagePainter. MigraDoc's DocumentPreview parses a string set to
    /// Ddl into a document and shows it. Here Ddl is only stored and never read, so content shows
    /// only through the Document property.
    /// </summary>
    public enum Zoom
    {
        Percent800 = 800, Percent600 = 600, Percent400 = 400, Percent200 = 200, Percent150 = 150,
        Percent100 = 100, Percent75 = 75, Percent50 = 50, Percent25 = 25, Percent10 = 10,
        BestFit = -1, TextFit = -2, FullPage = -3, OriginalSize = -4
    }

    public class DocumentPreview : UserControl
    {
        private Document _document;
        private DocumentRenderer _renderer;
        private int _page;
        private Zoom _zoom = Zoom.FullPage;

        public DocumentPreview()
        {
            DoubleBuffered = true;
            DesktopColor = SystemColors.ControlDark;
            PageColor = Color.White;
            PageSize = new Size(595, 842);
        }

        public string Ddl { get; set; }
        public Color DesktopColor { get; set; }
        public Color PageColor { get; set; }
        public Size PageSize { get; set; }
        public object PrivateFonts { get; set; }
        public int ZoomPercent { get; set; } = 100;

        public Document Document
        {
            get { return _document; }
            set
            {
                _document = value;
                _renderer = null;
                _page = 0;
                if (value != null)
                {
                    _renderer = new DocumentRenderer(value);
                    _renderer.PrepareDocument();
                    _page = PageCount > 0 ? 1 : 0;
                }
                Invalidate();
            }
        }

        public DocumentRenderer Renderer { get { return _renderer; } }

        public int PageCount { get { return _renderer == null ? 0 : _renderer.FormattedDocument.PageCount; } }

        public int Page
        {
            get { return _page; }
            set { _page = PageCount == 0 ? 0 : Math.Max(1, Math.Min(PageCount, value)); Invalidate(); }
        }

        public Zoom Zoom
        {
            get { return _zoom; }
            set { _zoom = value; if ((int)value > 0) ZoomPercent = (int)value; Invalidate(); }
        }

        public void FirstPage() { Page = 1; }
        public void PrevPage() { Page = _page - 1; }
        public void NextPage() { Page = _page + 1; }
        public void LastPage() { Page = PageCount; }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(DesktopColor);
            if (_renderer == null || _page == 0) return;
            var info = _renderer.FormattedDocument.GetPageInfo(_page);
            float pw = (float)info.Width.Point, ph = (float)info.Height.Point;
            float scale;
            switch (_zoom)
            {
                case Zoom.BestFit: case Zoom.TextFit: scale = (Width - 20) / pw; break;
                case Zoom.FullPage: scale = Math.Min((Width - 20) / pw, (Height - 20) / ph); break;
                case Zoom.OriginalSize: scale = e.Graphics.DpiX / 72f; break;
                default: scale = ZoomPercent / 100f * e.Graphics.DpiX / 72f; break;
            }
            if (scale <= 0) return;
            var origin = new PointF(Math.Max(10, (Width - pw * scale) / 2), 10);
            using (var brush = new SolidBrush(PageColor))
                e.Graphics.FillRectangle(brush, origin.X, origin.Y, pw * scale, ph * scale);
            e.Graphics.DrawRectangle(Pens.Black, origin.X, origin.Y, pw * scale, ph * scale);
            PagePainter.Paint(e.Graphics, _renderer, _page, origin, scale);
        }
    }
}
