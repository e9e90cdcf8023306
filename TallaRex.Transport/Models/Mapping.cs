/*
 * Defines the data shapes for a target and its list of titled, notated mapping contexts, each
 * giving a short text form for display.
 */
using System.Collections.Generic;

namespace TallaRex.Transport.Models
{
    public class Uniclass2015Dto
    {
        public string Target { get; set; }

        public List<MappingContext> Mappings { get; set; }

        public MappingRelationship Relationship { get; set; }

        public override string ToString()
        {
            // Mappings is read directly, so ToString throws if it was never assigned.
            return $"{Target} : {Mappings.Count} mappings";
        }
    }

    public class MappingContext
    {
        public string Title { get; set; }

        public string Notation { get; set; }

        public override string ToString()
        {
            return $"{Title} {Notation}";
        }
    }

}
