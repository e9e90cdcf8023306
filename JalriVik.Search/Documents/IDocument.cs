/*
 * Gives indexed types the Id that updates use to find their entry.
 */
using System;

namespace JalriVik.Search.Documents
{
    public interface IDocument
    {
        Guid Id { get; set; }
    }
}
