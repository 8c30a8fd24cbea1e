/*
 * Link entity between one Norma and one Gatunek that owns lists of NormaGatunekTolerancjaSrednicy
 * and NormaGatunekZakresWytrzymalosci rows, both starting empty. Each Add method first sets the
 * child's back-reference to this link and then appends it, so both directions agree in memory. The
 * list overloads repeat the single-item add in order.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class NormaGatunekAsoc : IdEntity, NormaEntity
    {
        public NormaGatunekAsoc()
        {
            TolerancjeSrednicy = new List<NormaGatunekTolerancjaSrednicy>();
            ZakresyWytrzymalosci = new List<NormaGatunekZakresWytrzymalosci>();
        }

        public virtual int Id { get; protected set; }
        public virtual Norma Norma { get; set; }
        public virtual Gatunek Gatunek { get; set; }
        public virtual IList<NormaGatunekTolerancjaSrednicy> TolerancjeSrednicy { get; set; }
        public virtual IList<NormaGatunekZakresWytrzymalosci> ZakresyWytrzymalosci { get; set; }

        public override string ToString()
        {
            // Returns empty when both sides are null; with only one set, the other side is left out.
            if (Norma == null && Gatunek == null)
                return string.Empty;

            // Example: Norma "N1" with NazwaAng "G" gives "N1, G". With Gatunek null the result is
            // "N1, " and keeps the separator.
            return Norma?.ToString() + ", " + Gatunek?.NazwaAng;
        }

        public virtual void AddTolerancjaSrednicy(NormaGatunekTolerancjaSrednicy tolerancjaSrednicy)
        {
            // A child that already belonged to another link keeps its entry in that link's list.
            // Only its back-reference moves here.
            tolerancjaSrednicy.NormaGatunekAsoc = this;
            TolerancjeSrednicy.Add(tolerancjaSrednicy);
        }

        public virtual void AddTolerancjaSrednicy(IEnumerable<NormaGatunekTolerancjaSrednicy> tolerancjaSrednicyList)
        {
            foreach (var tolerancjaSrednicy in tolerancjaSrednicyList)
            {
                AddTolerancjaSrednicy(tolerancjaSrednicy);
            }
        }

        public virtual void AddZakresWytrzymalosci(NormaGatunekZakresWytrzymalosci zakresWytrzymalosci)
        {
            zakresWytrzymalosci.NormaGatunekAsoc = this;
            ZakresyWytrzymalosci.Add(zakresWytrzymalosci);
        }

        public virtual void AddZakresWytrzymalosci(IEnumerable<NormaGatunekZakresWytrzymalosci> zakresWytrzymalosciList)
        {
            foreach (var zakresWytrzymalosci in zakresWytrzymalosciList)
            {
                AddZakresWytrzymalosci(zakresWytrzymalosci);
            }
        }
    }
}
