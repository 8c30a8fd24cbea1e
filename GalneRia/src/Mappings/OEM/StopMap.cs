/*
 * Maps Stop onto oem.stop with a Nazwa column and the Gatunki collection.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class StopMap : ClassMap<Stop>
    {
        public StopMap()
        {
            Schema("oem");
            Table("stop");

            Id(x => x.Id)
                .GeneratedBy
                .Native("stop_id_seq");

            Map(x => x.Nazwa);

            // Because of Inverse, the foreign key is written from the child side, so each child's
            // own reference must be set for the link to be stored.
            HasMany(x => x.Gatunki)
                .Inverse();

            // Not.LazyLoad loads Stop without a proxy, so references to it are fetched
            // immediately.
            Not.LazyLoad();
        }
    }
}
