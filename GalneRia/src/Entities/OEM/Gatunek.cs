/*
 * Persistable entity with names in three variants, a VAT decimal, a Stop reference and two child
 * lists. Both lists start empty, so AddNormaAsoc works on a fresh instance.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Gatunek : IdEntity
    {
        public Gatunek()
        {
            NormaAsocList = new List<NormaGatunekAsoc>();
            Materialy = new List<Material>();
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        public virtual string NazwaAng { get; set; }
        public virtual string NazwaNiem { get; set; }
        public virtual string NormaWykonania { get; set; }
        public virtual decimal VAT { get; set; }
        public virtual Stop Stop { get; set; }
        public virtual IList<NormaGatunekAsoc> NormaAsocList { get; set; }
        public virtual IList<Material> Materialy { get; set; }

        public override string ToString()
        {
            return NazwaAng;
        }

        /// <summary>
        /// Builds a link row with both sides set and empty child lists, and appends it only to this
        /// side. The Norma's GatunekAsocList is left unchanged. Calling this twice with the same
        /// Norma adds two separate entries.
        /// </summary>
        public virtual void AddNormaAsoc(Norma norma)
        {
            NormaAsocList.Add(new NormaGatunekAsoc()
            {
                Gatunek = this,
                Norma = norma,
                TolerancjeSrednicy = new List<NormaGatunekTolerancjaSrednicy>(),
                ZakresyWytrzymalosci = new List<NormaGatunekZakresWytrzymalosci>()
            });
        }
    }
}
