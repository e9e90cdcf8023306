// Stand-in for MigraDoc.RtfRendering.RtfDocumentRenderer, which MigraDocCore lacks: writes a
// MigraDocCore Document as an RTF file (page setup, headers and footers, paragraphs with their
// style's font, size, weight and alignment, formatted runs, page fields, tables, text frames).
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Fields;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;

namespace MigraDocCore.RtfRendering
{
    /// <summary>
    /// Turns a MigraDocCore Document into RTF by walking its sections and gathering each font name
    /// into a font table that is written ahead of the body. Unlike MigraDoc's RTF renderer, it
    /// writes no color table, lists, shading, images or charts. It keeps a paragraph's style only
    /// as font, alignment, left indent, spacing and page break before.
    /// </summary>
    public class RtfDocumentRenderer
    {
        private Document _doc;
        private readonly List<string> _fonts = new List<string>();

        // workingDirectory (where MigraDoc looks for images) is not needed: images are left out.
        public void Render(Document document, string file, string workingDirectory)
        {
            File.WriteAllText(file, RenderToString(document), Encoding.ASCII);
        }

        public string RenderToString(Document document)
        {
            _doc = document;
            _fonts.Clear();
            var body = new StringBuilder();
            for (int i = 0; i < document.Sections.Count; i++)
            {
                var section = document.Sections[i];
                if (i > 0) body.Append("\\sect\\sectd");
                WritePageSetup(body, section.PageSetup.Clone());
                // Only the primary header and footer are written, so first-page and even-page
                // headers and footers, which MigraDoc's renderer also writes, give no output.
                if (!section.Headers.IsNull() && section.Headers.Primary != null)
                    WriteBlock(body, "{\\header ", section.Headers.Primary.Elements);
                if (!section.Footers.IsNull() && section.Footers.Primary != null)
                    WriteBlock(body, "{\\footer ", section.Footers.Primary.Elements);
                WriteElements(body, section.Elements);
            }
            var rtf = new StringBuilder("{\\rtf1\\ansi\\ansicpg1252\\deff0{\\fonttbl");
            for (int f = 0; f < Math.Max(1, _fonts.Count); f++)
                rtf.Append("{\\f").Append(f).Append("\\fnil ").Append(_fonts.Count == 0 ? "Arial" : _fonts[f]).Append(";}");
            rtf.Append("}\n").Append(body).Append("}");
            return rtf.ToString();
        }

        private void WritePageSetup(StringBuilder sb, PageSetup ps)
        {
            var def = _doc.DefaultPageSetup;
            Unit width = ps.PageWidth.IsEmpty ? def.PageWidth : ps.PageWidth;
            Unit height = ps.PageHeight.IsEmpty ? def.PageHeight : ps.PageHeight;
            if ((ps.Orientation == Orientation.Landscape) != (width > height)) { var t = width; width = height; height = t; }
            sb.Append("\\paperw").Append(Twips(width)).Append("\\paperh").Append(Twips(height));
            sb.Append("\\margl").Append(Twips(ps.LeftMargin.IsEmpty ? def.LeftMargin : ps.LeftMargin));
            sb.Append("\\margr").Append(Twips(ps.RightMargin.IsEmpty ? def.RightMargin : ps.RightMargin));
            sb.Append("\\margt").Append(Twips(ps.TopMargin.IsEmpty ? def.TopMargin : ps.TopMargin));
            sb.Append("\\margb").Append(Twips(ps.BottomMargin.IsEmpty ? def.BottomMargin : ps.BottomMargin));
            if (ps.Orientation == Orientation.Landscape) sb.Append("\\landscape");
            sb.Append('\n');
        }

        private void WriteBlock(StringBuilder sb, string open, DocumentElements elements)
        {
            sb.Append(open);
            WriteElements(sb, elements);
            sb.Append("}\n");
        }

        private void WriteElements(StringBuilder sb, DocumentElements elements)
        {
            foreach (DocumentObject o in elements)
            {
                // Only paragraphs, tables and text frames are written, so explicit page breaks and
                // other elements give no output, and a text frame's paragraphs flow inline rather
                // than in a positioned frame as in MigraDoc's renderer.
                if (o is Paragraph p) WriteParagraph(sb, p, false);
                else if (o is Table t) WriteTable(sb, t);
                else if (o is TextFrame tf) WriteElements(sb, tf.Elements);
            }
        }

        private void WriteParagraph(StringBuilder sb, Paragraph p, bool inTable)
        {
            Style style = _doc.Styles[string.IsNullOrEmpty(p.Style) ? StyleNames.Normal : p.Style] ?? _doc.Styles[StyleNames.Normal];
            ParagraphFormat sf = style.ParagraphFormat;
            ParagraphFormat pf = p.Format;
            sb.Append("\\pard\\plain");
            if (inTable) sb.Append("\\intbl");
            var align = pf.IsNull("Alignment") ? sf.Alignment : pf.Alignment;
            sb.Append(align == ParagraphAlignment.Center ? "\\qc" : align == ParagraphAlignment.Right ? "\\qr" : align == ParagraphAlignment.Justify ? "\\qj" : "\\ql");
            Unit left = pf.IsNull("LeftIndent") ? sf.LeftIndent : pf.LeftIndent;
            if (left.Point != 0) sb.Append("\\li").Append(Twips(left));
            Unit before = pf.IsNull("SpaceBefore") ? sf.SpaceBefore : pf.SpaceBefore;
            Unit after = pf.IsNull("SpaceAfter") ? sf.SpaceAfter : pf.SpaceAfter;
            if (before.Point != 0) sb.Append("\\sb").Append(Twips(before));
            if (after.Point != 0) sb.Append("\\sa").Append(Twips(after));
            if ((pf.IsNull("PageBreakBefore") ? sf.PageBreakBefore : pf.PageBreakBefore)) sb.Append("\\pagebb");
            AppendFont(sb, sf.Font);
            AppendFont(sb, pf.Font);
            sb.Append(' ');
            WriteInlines(sb, p.Elements);
            sb.Append(inTable ? "\n" : "\\par\n");
        }

        private void AppendFont(StringBuilder sb, Font font)
        {
            if (font == null) return;
            if (!font.IsNull("Name") && !string.IsNullOrEmpty(font.Name)) sb.Append("\\f").Append(FontIndex(font.Name));
            if (!font.IsNull("Size")) sb.Append("\\fs").Append((int)Math.Round(font.Size.Point * 2));
            if (!font.IsNull("Bold")) sb.Append(font.Bold ? "\\b" : "\\b0");
            if (!font.IsNull("Italic")) sb.Append(font.Italic ? "\\i" : "\\i0");
            if (!font.IsNull("Underline")) sb.Append(font.Underline == Underline.None ? "\\ul0" : "\\ul");
        }

        private int FontIndex(string name)
        {
            int i = _fonts.IndexOf(name);
            if (i < 0) { _fonts.Add(name); i = _fonts.Count - 1; }
            return i;
        }

        private void WriteInlines(StringBuilder sb, ParagraphElements elements)
        {
            foreach (DocumentObject o in elements)
            {
                switch (o)
                {
                    case Text t: sb.Append(Escape(t.Content)); break;
                    case Character ch:
                        string s = ch.SymbolName == SymbolName.Tab ? "\\tab " : ch.SymbolName == SymbolName.LineBreak ? "\\line " : " ";
                        for (int n = 0; n < Math.Max(1, ch.Count); n++) sb.Append(s);
                        break;
                    case FormattedText ft:
                        sb.Append('{');
                        if (!string.IsNullOrEmpty(ft.Style) && _doc.Styles[ft.Style] != null) AppendFont(sb, _doc.Styles[ft.Style].Font);
                        AppendFont(sb, ft.Font);
                        sb.Append(' ');
                        WriteInlines(sb, ft.Elements);
                        sb.Append('}');
                        break;
                    case Hyperlink hl: WriteInlines(sb, hl.Elements); break;
                    case PageField _: sb.Append("{\\field{\\*\\fldinst PAGE}{\\fldrslt 1}}"); break;
                    case NumPagesField _: sb.Append("{\\field{\\*\\fldinst NUMPAGES}{\\fldrslt 1}}"); break;
                    case PageRefField pr: sb.Append("{\\field{\\*\\fldinst PAGEREF ").Append(Escape(pr.Name)).Append("}{\\fldrslt 1}}"); break;
                    // The date is fixed text of the render-time date in the current culture's
                    // short format, not an RTF DATE field with the field's format as MigraDoc's
                    // renderer writes it.
                    case DateField _: sb.Append(Escape(DateTime.Now.ToShortDateString())); break;
                    case BookmarkField bm: sb.Append("{\\*\\bkmkstart ").Append(Escape(bm.Name)).Append("}{\\*\\bkmkend ").Append(Escape(bm.Name)).Append('}'); break;
                }
            }
        }

        private void WriteTable(StringBuilder sb, Table t)
        {
            foreach (Row row in t.Rows)
            {
                sb.Append("\\trowd\\trgaph108");
                double x = 0;
                for (int c = 0; c < t.Columns.Count; c++)
                {
                    x += t.Columns[c].Width.Point;
                    // Every cell gets single-line borders on all four sides whatever the table's
                    // Borders say, unlike MigraDoc's renderer, which follows the table's border
                    // settings.
                    sb.Append("\\clbrdrt\\brdrs\\clbrdrl\\brdrs\\clbrdrb\\brdrs\\clbrdrr\\brdrs\\cellx").Append((int)Math.Round(x * 20));
                }
                sb.Append('\n');
                for (int c = 0; c < t.Columns.Count; c++)
                {
                    foreach (DocumentObject o in row.Cells[c].Elements)
                        if (o is Paragraph p) WriteParagraph(sb, p, true);
                    sb.Append("\\cell ");
                }
                sb.Append("\\row\n");
            }
            sb.Append("\\pard\n");
        }

        private static int Twips(Unit u) { return (int)Math.Round(u.Point * 20); }

        private static string Escape(string s)
        {
            if (s == null) return "";
            var sb = new StringBuilder();
            foreach (char c in s)
            {
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c > 127) sb.Append("\\u").Append((int)(short)c).Append('?');
                else sb.Append(c);
            }
            return sb.ToString();
        }
    }
}
