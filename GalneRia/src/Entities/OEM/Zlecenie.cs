/*
 * A customer order with its number, creation, order and due dates, customer, employee, statuses,
 * delivery address and default payment form. It holds its lines, shipments, certificates and
 * tracking rows, and implements KlientEntity and DateEntity, with Data exposing DataZamowienia.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.Tracking;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli Zlecenie
    /// </summary>
    public class Zlecenie : IdEntity, KlientEntity, DateEntity
    {
        public Zlecenie()
        {
            // All four collections start empty so lines, shipments, certificates and tracking rows
            // can be attached to a new order.
            PozycjeZlecenia = new List<PozycjaZlecenia>();
            Wysylki = new List<Wysylka>();
            Swiadectwa = new List<Swiadectwo>();
            // The tracking type is also named Zlecenie, so it is written fully qualified; a bare
            // Zlecenie inside this namespace means this class.
            ZlecenieTracking = new List<GalneRia.Entities.Tracking.Zlecenie>();
        }

        public virtual int Id { get; protected set; }
        public virtual string Numer { get; set; }
        public virtual DateTime DataUtworzenia { get; set; }
        public virtual DateTime DataZamowienia { get; set; }
        public virtual DateTime Termin { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual int Tracking { get; set; }
        public virtual string NumerZamowieniaKlienta { get; set; }
        public virtual String OpisZakonczenia { get; set; }
        /// <summary>
        /// A plain int, not an Oferta reference, so loading an order does not load the offer.
        /// </summary>
        public virtual int OfertaId { get; set; }
        public virtual Pracownik Pracownik { get; set; }
        public virtual Klient Klient { get; set; }
        public virtual Status Status { get; set; }
        public virtual SposobZamowienia SposobZamowienia { get; set; }
        public virtual AdresWysylki AdresWysylki { get; set; }
        public virtual StatusWysylki StatusWysylki { get; set; }
        public virtual FormaPlatnosci DomyslnaFormaPlatnosci { get; set; }
        public virtual IList<PozycjaZlecenia> PozycjeZlecenia { get; set; }
        public virtual IList<Wysylka> Wysylki { get; set; }
        public virtual IList<Swiadectwo> Swiadectwa { get; set; }
        public virtual IList<GalneRia.Entities.Tracking.Zlecenie> ZlecenieTracking { get; set; }

        /// <summary>
        /// A read-only alias of DataZamowienia, so anything reading Data sees the order date rather
        /// than DataUtworzenia or Termin.
        /// </summary>
        public virtual DateTime Data
        {
            get { return DataZamowienia; }
        }
    }
}
