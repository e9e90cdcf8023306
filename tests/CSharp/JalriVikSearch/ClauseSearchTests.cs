/*
 * Exercises the clause search index through IndexController and SearchController. Each test builds
 * ClauseDocuments with one clause item, indexes them with Create, and queries with SearchByTerm,
 * checking matches by title words, item values and the shared notation. Update and Delete are
 * checked by Id. Dispose calls RemoveIndex so the next test does not find this test's clauses.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JalriVik.Search.Controllers;
using JalriVik.Search.Documents;
using Xunit;

namespace Enterprise.Tests.CSharp.JalriVikSearch
{
    public class ClauseSearchTests : IDisposable
    {
        private readonly IndexController _index = new IndexController();
        private readonly SearchController _search = new SearchController();

        public void Dispose()
        {
            _index.RemoveIndex();
        }

        /// <summary>
        /// Every clause gets Notation F10/120 and Suffix A, so a notation search matches all of
        /// them, and only the title and item value tell them apart.
        /// </summary>
        private static ClauseDocument Clause(string title, string itemValue)
        {
            return new ClauseDocument
            {
                Id = Guid.NewGuid(),
                Title = title,
                Notation = "F10/120",
                Suffix = "A",
                ClauseItems = new List<ClauseItemDocument> { new ClauseItemDocument { Id = Guid.NewGuid(), Name = "Finish", Value = itemValue } }
            };
        }

        [Fact]
        public void IndexedClauseIsFoundByItsWordsAndItemValues()
        {
            ClauseDocument walls = Clause("Brick walls", "Polished");
            _index.Create(new List<ClauseDocument> { walls, Clause("Roof tiles", "Matt") }, true);

            // 'wall' is not the exact word 'walls' in the title, yet it finds that clause and not
            // 'Roof tiles'. The found document also carries its clause items back.
            ClauseDocument found = _search.SearchByTerm("wall").Single();
            Assert.Equal(walls.Id, found.Id);
            Assert.Equal("Polished", found.ClauseItems.Single().Value);
            // Lower-case 'polished' finds the item value 'Polished', so item values are searched
            // and case does not matter here.
            Assert.Equal(walls.Id, _search.SearchByTerm("polished").Single().Id);
            Assert.Equal(2, _search.SearchByTerm("F10/120").Count());
        }

        [Fact]
        public void UpdateReplacesAndDeleteRemovesTheClauseById()
        {
            ClauseDocument walls = Clause("Brick walls", "Polished");
            _index.Create(new List<ClauseDocument> { walls }, true);

            walls.Title = "Block walls";
            // Update is matched on the same Id. A single hit carrying the new title shows the old
            // copy was replaced, not kept beside it.
            _index.Update(walls);
            Assert.Equal("Block walls", _search.SearchByTerm("wall").Single().Title);

            // Delete takes the Id as a string. After it, the term that found the clause finds
            // nothing.
            _index.Delete(walls.Id.ToString());
            Assert.Empty(_search.SearchByTerm("wall"));
        }
    }
}
