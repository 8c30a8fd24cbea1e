/*
 * Maps offer dispatch records onto oem.wysylka_oferty: the dispatch date, the offer file column,
 * and many-to-one links to the offer and to the employee.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WysylkaOfertyMap : ClassMap<WysylkaOferty>
    {
        public WysylkaOfertyMap()
        {
            Schema("oem");
            Table("wysylka_oferty");
            Id(x => x.Id).GeneratedBy.Native("wysylka_oferty_id_seq");
            Map(x => x.DataWysylki).Column("data_wysylki");
            Map(x => x.PlikOferty).Column("plik_oferty");
            References(x => x.Oferta);
            References(x => x.Pracownik);
        }
    }
}
