/*
 * Defines the three relationship kinds that a Uniclass2015Dto can carry.
 */
namespace TallaRex.Transport.Models
{
    public enum MappingRelationship
    {
        OneToOne,
        OneToMany,
        None
    }
}
