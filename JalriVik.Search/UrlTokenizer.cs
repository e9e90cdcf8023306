/*
 * Splits text on whitespace, slashes, dots and semicolons: v1.2/x;y yields v1, 2, x and y.
 */
using System.IO;
using Lucene.Net.Analysis.Util;
using Lucene.Net.Util;

namespace JalriVik.Search
{
    public sealed class UrlTokenizer : CharTokenizer
    {
        public UrlTokenizer(TextReader @in) : base(LuceneVersion.LUCENE_48, @in)
        {
        }

        public UrlTokenizer(AttributeSource.AttributeFactory factory, TextReader @in) : base(LuceneVersion.LUCENE_48, factory, @in)
        {
        }

        protected override bool IsTokenChar(int c)
        {
            // Hyphens, commas and all other characters stay inside tokens.
            return !char.IsWhiteSpace((char)c) && c != '/' && c != '.' && c != ';';
        }
    }
}
