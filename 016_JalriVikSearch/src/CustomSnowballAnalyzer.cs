using System.IO;
using Lucene.Net.Analysis;
using Lucene.Net.Analysis.Snowball;
using Lucene.Net.Analysis.Standard;
using Version = Lucene.Net.Util.Version;

namespace JalriVik.Search
{
    public class CustomSnowballAnalyzer : Analyzer
    {
        private const string Language = "English";

        public override TokenStream TokenStream(string fieldName, TextReader reader)
        {
            // Stemming runs on the raw tokens before lowercasing and ASCII folding; the same
            // analyzer is used at index and query time so terms match.
            return new ASCIIFoldingFilter(new LowerCaseFilter(new StandardFilter(new SnowballFilter(new UrlTokenizer(reader), Language))));
        }
    }
}
