/*
 * Marks an entity that exposes a read-only Klient reference.
 */
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Interfaces
{
    public interface KlientEntity
    {
        Klient Klient { get; }
    }
}
