/*
 * Marks an entity that exposes a read-only Norma reference.
 */
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Interfaces
{
    public interface NormaEntity
    {
        Norma Norma { get; }
    }
}
