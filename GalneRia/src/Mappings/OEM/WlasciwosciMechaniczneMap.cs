/*
 * Maps mechanical property rows onto oem.wlasciwosci_mechaniczne, each with three values and two
 * many-to-one links. The foreign key columns of those links are not named here, so they follow the
 * naming conventions.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WlasciwosciMechaniczneMap : ClassMap<WlasciwosciMechaniczne>
    {
        public WlasciwosciMechaniczneMap()
        {
            Schema("oem");
            Table("wlasciwosci_mechaniczne");

            Id(x => x.Id).GeneratedBy.Native("wlasciwosci_mechaniczne_id_seq");

            Map(x => x.Sila);
            Map(x => x.Wytrzymalosc);
            Map(x => x.Procent);

            References(x => x.Swiadectwo);
            References(x => x.Drut);
        }
    }
}
