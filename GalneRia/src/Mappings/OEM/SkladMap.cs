/*
 * Maps Sklad onto oem.sklad as a row that carries only its id and two many-to-one links, one to
 * Stop and one to Pierwiastek.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SkladMap : ClassMap<Sklad>
    {
        public SkladMap()
        {
            Schema("oem");
            Table("sklad");

            Id(x => x.Id)
                .GeneratedBy
                .Native("sklad_id_seq");

            References(x => x.Stop);
            References(x => x.Pierwiastek);            
        }
    }
}
