/*
 * Marks an entity that exposes a read-only DateTime named Data.
 */
using System;

namespace GalneRia.Entities.Interfaces
{
    public interface DateEntity
    {
        DateTime Data { get; }
    }
}
