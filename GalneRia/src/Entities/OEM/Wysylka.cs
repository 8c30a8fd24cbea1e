/*
 * A numbered, dated shipment for one Zlecenie, made by one Pracownik. It holds its packages and,
 * as PozycjaWysylki rows, the quantity shipped for each order line.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli Wysylka
    /// </summary>
    public class Wysylka : IdEntity, DateEntity
    {
        public Wysylka()
        {
            // Both lists start empty so packages and lines can be added before the shipment is
            // saved.
            PaczkiWysylki = new List<PaczkaWysylki>();
            PozycjeWysylki = new List<PozycjaWysylki>();
        }

        public virtual int Id { get; protected set; }
        public virtual string Numer { get; set; }
        public virtual System.DateTime Data { get; set; }
        public virtual Zlecenie Zlecenie { get; set; }
        public virtual Pracownik Pracownik { get; set; }

        public virtual IList<PaczkaWysylki> PaczkiWysylki { get; set; }
        public virtual IList<PozycjaWysylki> PozycjeWysylki { get; set; }
    }
}
