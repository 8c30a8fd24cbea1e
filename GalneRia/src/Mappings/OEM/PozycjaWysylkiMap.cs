/*
 * Maps PozycjaWysylki onto oem.pozycje_wysylki: an Ilosc column plus links to a Wysylka and,
 * through pozycje_zlecenia_id, to a PozycjaZlecenia.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PozycjaWysylkiMap : ClassMap<PozycjaWysylki>
    {
        public PozycjaWysylkiMap()
        {
            Schema("oem");
            Table("pozycje_wysylki");
            Id(x => x.Id).GeneratedBy.Native("pozycje_wysylki_id_seq");
            Map(x => x.Ilosc);
            References(x => x.Wysylka);
            References(x => x.PozycjaZlecenia, "pozycje_zlecenia_id");
        }
    }
}
