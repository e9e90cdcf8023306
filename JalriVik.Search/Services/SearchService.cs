/*
 * Answers free-text queries against the folder IndexerService writes. The term is parsed across
 * five clause fields through the same analyzer class used for indexing; ExecuteSearch then opens a
 * reader for that one call, runs the search, maps the hits back to ClauseDocument objects and
 * closes the reader.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Lucene.Net.Analysis;
using Lucene.Net.Documents;
using Lucene.Net.Index;
using Lucene.Net.QueryParsers.Classic;
using Lucene.Net.Search;
using Lucene.Net.Store;
using JalriVik.Search.Documents;
using Version = Lucene.Net.Util.LuceneVersion;

namespace JalriVik.Search.Services
{
    public class SearchService
    {
        /// <summary>
        /// At most this many top-scoring hits are returned per search; lower-ranked matches are
        /// dropped.
        /// </summary>
        private const int HitCount = 1000;
        private readonly string[] _searchableFields = new[] { "Title", "Notation", "Suffix", "ClauseItems.Value", "ClauseItems.Name" };
        private readonly CustomSnowballAnalyzer _analyzer = new CustomSnowballAnalyzer();

        internal IEnumerable<ClauseDocument> SearchByTerm(string term)
        {
            var query = CreateQuery(_searchableFields, term);
            return ExecuteSearch(s => s.Search(query, HitCount).ScoreDocs);
        }

        private IEnumerable<ClauseDocument> ExecuteSearch(Func<IndexSearcher, ScoreDoc[]> searchAction)
        {
            // With no index on disk yet, for example before any Create or after RemoveIndex, an
            // empty list is returned.
            if (DirectoryReader.IndexExists(GetDirectory(IndexerService.IndexLocation)))
            {
                var searcher = CreateSearcher(IndexerService.IndexLocation);
                using (searcher.IndexReader)
                {
                   var results = searchAction.Invoke(searcher);
                    // Map reads every stored document into a list before the using block disposes
                    // the reader, which the lookups need open.
                    return Map(results, searcher);
                }
            }
            return new List<ClauseDocument>();
        }

        private IEnumerable<ClauseDocument> Map(IEnumerable<ScoreDoc> documents, IndexSearcher s)
        {
            var clauseList = new List<ClauseDocument>();
            foreach (var result in documents)
            {
                var doc = s.Doc(result.Doc);
                clauseList.Add(doc.ToObject<ClauseDocument>());
            }

            return clauseList;
        }

        private Query CreateQuery(string[] fields, string term)
        {
            return new MultiFieldQueryParser(Version.LUCENE_48, fields, _analyzer).Parse(term);
        }

        private IndexSearcher CreateSearcher(string indexLocation)
        {
            return new IndexSearcher(DirectoryReader.Open(GetDirectory(indexLocation)));
        }

        private FSDirectory GetDirectory(string path)
        {
            return FSDirectory.Open(new DirectoryInfo(path));
        }
    }
}
