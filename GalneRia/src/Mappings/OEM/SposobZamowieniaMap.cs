/*
 * Maps SposobZamowienia onto oem.sposob_zamowienia as an id-and-Nazwa table, whose ids come from
 * the sequence rodzaj_zmowienia_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SposobZamowieniaMap : ClassMap<SposobZamowienia>
    {
        public SposobZamowieniaMap()
        {
            Schema("oem");
            Table("sposob_zamowienia");

            Id(x => x.Id)
                .GeneratedBy
                .Native("rodzaj_zmowienia_id_seq");

            Map(x => x.Nazwa);
        }
    }
}
