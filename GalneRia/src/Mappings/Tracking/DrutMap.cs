using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class DrutMap : ClassMap<Drut>
    {
        public DrutMap()
        {
            Schema("tracking");
            Table("drut");
            // Native picks sequence or identity per database dialect; the name is used only where
            // a sequence is chosen.
            Id(x => x.Id).GeneratedBy.Native("drut_id_seq");

            Map(x => x.DataUtworzenia).Column("data_utworzenia");
            Map(x => x.WymiarMin).Column("wymiar_min");
            Map(x => x.WymiarMax).Column("wymiar_max");
            Map(x => x.Uwagi);
            Map(x => x.ParametrMaszyny).Column("parametr_maszyny");

            References(x => x.PozycjaSchematu).Column("pozycje_schematu_id");
            References(x => x.Pracownik);
            References(x => x.Maszyna);
            References(x => x.Pakowanie);
            References(x => x.Opcja);

            // Keyed by drut_id, the links whose Drut is this one; inverse with no cascade, so
            // this collection never writes or saves anything.
            HasMany(x => x.Rodzice).KeyColumn("drut_id").Inverse();
            // Inverse, so Kontrola.Drut sets the key; Cascade.All saves and deletes inspections
            // with this Drut but leaves removed ones in place.
            HasMany(x => x.Kontrola).Inverse().Cascade.All();
            // Inverse, so the child sets drut_rodzic_id; deleting a Drut cascades to its
            // Potomkowie and on through their own.
            HasMany(x => x.Potomkowie).KeyColumn("drut_rodzic_id").Inverse().Cascade.All();
        }
    }
}
