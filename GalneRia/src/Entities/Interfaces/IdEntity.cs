/*
 * Marks an entity that exposes a read-only integer identifier, Id.
 */
namespace GalneRia.Entities.Interfaces
{
    public interface IdEntity
    {
        int Id { get; }
    }
}
