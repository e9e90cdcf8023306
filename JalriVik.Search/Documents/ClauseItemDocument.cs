/*
 * Name/value pair that belongs to a clause through its ClauseItems list.
 */
using System;

namespace JalriVik.Search.Documents
{
    public class ClauseItemDocument : IDocument
    {
        public Guid Id { get; set; }
        public string Name { get; set; }
        public string Value { get; set; }
    }
}
