/*
 * Maps NormaGatunekZakresWytrzymalosci onto its oem table: Srednica and Wytrzymalosc bounds stored
 * as min and max column pairs, each row belonging to one NormaGatunekAsoc.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class NormaGatunekZakresWytrzymalosciMap : ClassMap<NormaGatunekZakresWytrzymalosci>
    {
        public NormaGatunekZakresWytrzymalosciMap()
        {
            Schema("oem");
            Table("norma_gatunek_zakres_wytrzymalosci");
            Id(x => x.Id).GeneratedBy.Native("norma_gatunek_zakres_wytrzymalosci_id_seq");

            Map(x => x.SrednicaMinimalna, "srednica_minimalna");
            Map(x => x.SrednicaMaksymalna, "srednica_maksymalna");
            Map(x => x.WytrzymaloscMinimalna, "wytrzymalosc_minimalna");
            Map(x => x.WytrzymaloscMaksymalna, "wytrzymalosc_maksymalna");
            // As in the tolerance mapping there is no cascade, so the association row has to be
            // saved first.
            References(x => x.NormaGatunekAsoc, "norma_gatunek_asoc_id").Cascade.None();
        }
    }
}
