using System.IO;
using Lucene.Net.Analysis;
using Lucene.Net.Util;
using Version = Lucene.Net.Util.Version;

namespace JalriVik.Search
{
    /// <summary>
    /// Splits text into tokens on whitespace and a few separators.
    /// </summary>
    public class UrlTokenizer : CharTokenizer
    {
        public UrlTokenizer(TextReader @in) : base(@in)
        {
        }

        public UrlTokenizer(AttributeSource source, TextReader @in) : base(source, @in)
        {
        }

        public UrlTokenizer(AttributeSource.AttributeFactory factory, TextReader @in) : base(factory, @in)
        {
        }

        protected override bool IsTokenChar(char c)
        {
            // Slash, dot and semicolon split tokens as whitespace does, so a notation like "A.1/2"
            // yields separate terms "A", "1" and "2".
            return !char.IsWhiteSpace(c) && c != '/' && c != '.' && c != ';';
        }
    }
}
