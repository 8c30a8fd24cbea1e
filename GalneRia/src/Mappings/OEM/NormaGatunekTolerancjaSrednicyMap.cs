/*
 * Maps NormaGatunekTolerancjaSrednicy onto its oem table: a SrednicaMinimalna and
 * SrednicaMaksymalna pair with TolerancjaDolna and TolerancjaGorna, each row tied to one
 * NormaGatunekAsoc.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class NormaGatunekTolerancjaSrednicyMap : ClassMap<NormaGatunekTolerancjaSrednicy>
    {
        public NormaGatunekTolerancjaSrednicyMap()
        {
            Schema("oem");
            Table("norma_gatunek_tolerancja_srednicy");
            Id(x => x.Id).GeneratedBy.Native("norma_gatunek_tolerancja_srednicy_id_seq");
            Map(x => x.SrednicaMinimalna, "srednica_minimalna");
            Map(x => x.SrednicaMaksymalna, "srednica_maksymalna");
            Map(x => x.TolerancjaDolna, "tolerancja_dolna");
            Map(x => x.TolerancjaGorna, "tolerancja_gorna");
            // With Cascade.None, saving this row never saves the association, so the
            // NormaGatunekAsoc must already be persistent or the flush fails.
            References(x => x.NormaGatunekAsoc, "norma_gatunek_asoc_id").Cascade.None();
        }
    }
}
