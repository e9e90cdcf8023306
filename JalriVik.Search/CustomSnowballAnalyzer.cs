/*
 * Defines the text analysis used both when indexing and when parsing queries, so both sides
 * produce matching terms.
 */
using System.IO;
using Lucene.Net.Analysis;
using Lucene.Net.Analysis.Core;
using Lucene.Net.Analysis.Miscellaneous;
using Lucene.Net.Analysis.Snowball;
using Lucene.Net.Analysis.Standard;
using Version = Lucene.Net.Util.LuceneVersion;

namespace JalriVik.Search
{
    public class CustomSnowballAnalyzer : Analyzer
    {
        private const string Language = "English";

        protected override TokenStreamComponents CreateComponents(string fieldName, TextReader reader)
        {
            var tokenizer = new UrlTokenizer(reader);
            // Tokens pass through English stemming first, then the standard filter, lowercasing
            // and accent folding, in that order.
            return new TokenStreamComponents(tokenizer, new ASCIIFoldingFilter(new LowerCaseFilter(Version.LUCENE_48, new StandardFilter(Version.LUCENE_48, new SnowballFilter(tokenizer, Language)))));
        }
    }
}
