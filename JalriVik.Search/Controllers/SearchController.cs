using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using JalriVik.Search.Documents;
using JalriVik.Search.Services;

namespace JalriVik.Search.Controllers
{
    public class SearchController
    {
        /// <summary>
        /// Query-parser special characters that are escaped with a backslash before parsing; the
        /// slash opens a regular expression since Lucene.Net 4.
        /// </summary>
        private const string IllegalCharactersPattern = @"[~\^\-\/\|\\=\\&\+\:\?\{\}\*\!\$\£\%\[\]\(\)\""\\]";
        private const string IllegalCharactersReplacement = @"\$&";
        private readonly SearchService _searchService;

        public SearchController()
        {
            _searchService = new SearchService();
        }

        public IEnumerable<ClauseDocument> SearchByTerm(string searchTerm)
        {
            // Each match is prefixed with a backslash, so "a+b" becomes "a\+b" and is taken
            // literally.
            string sanitizedInput = Regex.Replace(searchTerm, IllegalCharactersPattern, IllegalCharactersReplacement);
            return _searchService.SearchByTerm(sanitizedInput);
        }
    }
}
