// Stand-in for MigraDoc's GDI page rendering, which MigraDocCore lacks: draws one formatted page
// of a DocumentRenderer onto a System.Drawing surface (preview control and print document).
// The layout (page breaks, positions) is MigraDocCore's; the text of each laid-out paragraph and
// table is drawn at its place in the paragraph's font size and weight.
using System;
using System.Drawing;
using System.Text;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.DocumentObjectModel.Fields;

namespace MigraDocCore.Rendering
{
    internal static class PagePainter
    {
        // Draws page `page` (1-based) with its top left corner at `origin`, scaled from points by `scale`.
        public static void Paint(Graphics g, DocumentRenderer renderer, int page, PointF origin, float scale)
        {
            foreach (RenderInfo info in renderer.GetRenderInfoFromPage(page))
            {
                var area = info.LayoutInfo.ContentArea;
                float x = origin.X + (float)area.X.Point * scale;
                float y = origin.Y + (float)area.Y.Point * scale;
                float w = (float)area.Width.Point * scale;
                float h = (float)area.Height.Point * scale;
                if (info.DocumentObject is Paragraph para)
                    DrawText(g, para, PlainText(para.Elements), x, y, w, h, scale);
                else if (info.DocumentObject is Table table)
                    DrawTable(g, table, x, y, w, scale);
            }
        }

        private static void DrawTable(Graphics g, Table table, float x, float y, float w, float scale)
        {
            float rowY = y;
            foreach (Row row in table.Rows)
            {
                float colX = x;
                float rowH = 0;
                for (int c = 0; c < table.Columns.Count; c++)
                {
                    float colW = (float)table.Columns[c].Width.Point * scale;
                    var cell = row.Cells[c];
                    float cellY = rowY;
                    foreach (DocumentObject o in cell.Elements)
                        if (o is Paragraph p)
                            cellY += DrawText(g, p, PlainText(p.Elements), colX, cellY, colW, 0, scale);
                    rowH = Math.Max(rowH, cellY - rowY);
                    colX += colW;
                }
                rowY += Math.Max(rowH, (float)row.Height.Point * scale);
            }
        }

        // Returns the height drawn.
        private static float DrawText(Graphics g, Paragraph para, string text, float x, float y, float w, float h, float scale)
        {
            if (string.IsNullOrEmpty(text)) return 0;
            // The paragraph's own font settings, else its style's (MigraDocCore resolves styles
            // when laying out, not in the object model).
            var own = para.Format.Font;
            var doc = para.Document;
            var styleFont = doc == null ? null : (doc.Styles[string.IsNullOrEmpty(para.Style) ? StyleNames.Normal : para.Style] ?? doc.Styles[StyleNames.Normal])?.Font;
            double size = !own.IsNull("Size") ? own.Size.Point : styleFont != null && styleFont.Size.Point > 0 ? styleFont.Size.Point : 10;
            bool bold = !own.IsNull("Bold") ? own.Bold : styleFont != null && styleFont.Bold;
            bool italic = !own.IsNull("Italic") ? own.Italic : styleFont != null && styleFont.Italic;
            var style = System.Drawing.FontStyle.Regular;
            if (bold) style |= System.Drawing.FontStyle.Bold;
            if (italic) style |= System.Drawing.FontStyle.Italic;
            string family = !own.IsNull("Name") && !string.IsNullOrEmpty(own.Name) ? own.Name : styleFont != null && !string.IsNullOrEmpty(styleFont.Name) ? styleFont.Name : "Arial";
            using (var font = new System.Drawing.Font(family, Math.Max(1f, (float)size * scale), style, GraphicsUnit.Pixel))
            {
                var layout = new RectangleF(x, y, Math.Max(w, 1), h > 0 ? h : 10000);
                g.DrawString(text, font, Brushes.Black, layout);
                return g.MeasureString(text, font, (int)Math.Max(w, 1)).Height;
            }
        }

        // The text of a paragraph's elements; fields are shown by their kind.
        internal static string PlainText(ParagraphElements elements)
        {
            var sb = new StringBuilder();
            foreach (DocumentObject o in elements)
            {
                switch (o)
                {
                    case Text t: sb.Append(t.Content); break;
                    case Character ch:
                        if (ch.SymbolName == SymbolName.Tab) sb.Append('\t');
                        else if (ch.SymbolName == SymbolName.LineBreak) sb.Append('\n');
                        else if (ch.SymbolName == SymbolName.Blank || (int)ch.SymbolName == 0) sb.Append(' ', Math.Max(1, ch.Count));
                        else sb.Append(' ');
                        break;
                    case FormattedText ft: sb.Append(PlainText(ft.Elements)); break;
                    case Hyperlink hl: sb.Append(PlainText(hl.Elements)); break;
                    case PageField _: sb.Append('#'); break;
                    case NumPagesField _: sb.Append('#'); break;
                }
            }
            return sb.ToString();
        }
    }
}
