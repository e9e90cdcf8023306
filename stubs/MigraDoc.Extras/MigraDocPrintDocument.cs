// Stand-in for MigraDoc.Rendering.Printing.MigraDocPrintDocument, which MigraDocCore lacks:
// a PrintDocument that prints every page of a prepared DocumentRenderer, one sheet a page.
using System.Drawing;
using System.Drawing.Printing;

namespace MigraDocCore.Rendering.Printing
{
    public class MigraDocPrintDocument : PrintDocument
    {
        private int _page;

        public DocumentRenderer Renderer { get; set; }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            _page = 1;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            int count = Renderer.FormattedDocument.PageCount;
            if (count == 0) { e.HasMorePages = false; return; }
            e.Graphics.PageUnit = GraphicsUnit.Point;
            PagePainter.Paint(e.Graphics, Renderer, _page, PointF.Empty, 1f);
            _page++;
            e.HasMorePages = _page <= count;
        }
    }
}
