/*
 * Clause record with nested name/value items; each search hit is turned back into one of these.
 */
using System;
using System.Collections.Generic;

namespace JalriVik.Search.Documents
{
    public class ClauseDocument : IDocument
    {
        public Guid Id { get; set; }
        public string Title { get; set; }
        public string Notation { get; set; }
        public string Suffix { get; set; }
        public List<ClauseItemDocument> ClauseItems { get; set; }
    }
}
