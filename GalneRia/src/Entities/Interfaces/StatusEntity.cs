/*
 * Marks an entity that exposes a read-only Status reference.
 */
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Interfaces
{
    public interface StatusEntity
    {
        Status Status { get; }
    }
}
