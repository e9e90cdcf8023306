/*
 * Forwards index maintenance to one IndexerService built in the constructor; each edit there
 * opens, commits and closes its own writer.
 */
using System.Collections.Generic;
using JalriVik.Search.Documents;
using JalriVik.Search.Services;

namespace JalriVik.Search.Controllers
{
    public class IndexController
    {
        private readonly IndexerService _indexerService;

        public IndexController()
        {
            _indexerService = new IndexerService();
        }

        /// <summary>
        /// Defaults to false, so existing entries are kept unless the caller asks for the index to
        /// be rebuilt.
        /// </summary>
        public void Create<T>(List<T> documents,bool overwrite = false)
        {
            _indexerService.Create(documents, overwrite);
        }

        public void Update<T>(T document)  where T : IDocument
        {
            _indexerService.Update(document);
        }

        public void Delete(string documentId)
        {
            _indexerService.Delete(documentId);
        }

        public bool RemoveIndex()
        {
            return _indexerService.Dispose();
        }
    }
}
