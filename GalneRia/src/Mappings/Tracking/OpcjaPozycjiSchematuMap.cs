/*
 * Maps OpcjaPozycjiSchematu onto tracking.opcja_pozycji_schematu with the same id-and-Nazwa shape
 * as OpcjaMap, its id generated natively from opcja_pozycji_schematu_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class OpcjaPozycjiSchematuMap : ClassMap<OpcjaPozycjiSchematu>
    {
        public OpcjaPozycjiSchematuMap()
        {
            Schema("tracking");
            Table("opcja_pozycji_schematu");
            Id(x => x.Id).GeneratedBy.Native("opcja_pozycji_schematu_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
