/*
 * Writes documents to a Lucene index kept in a fixed folder under the system temp path, the same
 * folder SearchService reads. Every edit goes through Execute, which opens a writer, runs the
 * edit, merges the index into one segment and commits before closing, so no writer stays open
 * between calls. Dispose deletes the whole folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Lucene.Net.Analysis;
using Lucene.Net.Documents;
using Lucene.Net.Index;
using Lucene.Net.Store;
using Lucene.Net.Util;
using JalriVik.Search.Documents;

namespace JalriVik.Search.Services
{
    public class IndexerService
    {
        private const string Id = "Id";

        public static readonly string IndexLocation = Path.Combine(Path.GetTempPath(), "JalriVikIndexes");
        private readonly CustomSnowballAnalyzer _analyzer = new CustomSnowballAnalyzer();

        internal void Create<T>(List<T> documents, bool overwrite = true)
        {
            Execute(indexWriter =>
            {
                documents.ForEach(doc =>
                {
                    indexWriter.AddDocument(doc.ToDocument(), _analyzer);
                });
            }, overwrite);
        }
        internal void Add<T>(List<T> clauses)
        {
            Execute(indexWriter =>
            {
                clauses.ForEach(doc =>
                {
                    indexWriter.AddDocument(doc.ToDocument(), _analyzer);
                });
            }, false);
        }

        internal void Update<T>(T doc) where T : IDocument
        {
            Execute(indexWriter =>
            {
                var document = doc.ToDocument();
                // UpdateDocument removes every entry whose Id term equals the GUID's string form,
                // then adds the new one; with no match it simply adds.
                indexWriter.UpdateDocument(new Term(Id, doc.Id.ToString()), document, _analyzer);
            }, false);
        }

        internal void Delete(string id)
        {
            Execute(indexWriter =>
            {
                indexWriter.DeleteDocuments(new Term(Id, id));
            }, false);
        }

        private void Execute(Action<IndexWriter> action, bool overwrite = false)
        {
            using (var indexWriter = CreateWriter(IndexLocation, _analyzer, overwrite))
            {
                action.Invoke(indexWriter);
                indexWriter.ForceMerge(1);
                indexWriter.Commit();
                indexWriter.Dispose();
            }
        }

        private IndexWriter CreateWriter(string path, Analyzer analyzer, bool overwrite)
        {
            // A fresh index is created when none exists yet or overwrite is set; CREATE discards
            // existing entries, APPEND keeps them. Example: overwrite false on an empty folder
            // still yields CREATE.
            var createIndex = !DirectoryReader.IndexExists(GetDirectory(IndexLocation)) || overwrite;
            return new IndexWriter(GetDirectory(path), new IndexWriterConfig(LuceneVersion.LUCENE_48, analyzer) { OpenMode = createIndex ? OpenMode.CREATE : OpenMode.APPEND });
        }

        private FSDirectory GetDirectory(string path)
        {
            return FSDirectory.Open(new DirectoryInfo(path));
        }

        /// <summary>
        /// Returns true only when the folder existed and was removed; false means there was nothing
        /// to delete.
        /// </summary>
        internal bool Dispose()
        {
            var result = false;
            if (System.IO.Directory.Exists(IndexLocation))
            {
                System.IO.Directory.Delete(IndexLocation, true);
                result = true;
            }
            return result;
        }
    }
}
