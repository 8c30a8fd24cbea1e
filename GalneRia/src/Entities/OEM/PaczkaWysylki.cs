using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Shipment package holding sent wires and certificates.
    /// </summary>
    public class PaczkaWysylki : IdEntity
    {
        public PaczkaWysylki()
        {
            // Both lists start empty so they can be added to before saving.
            Druty = new List<DrutWyslany>();
            Swiadectwa = new List<Swiadectwo>();
        }

        public virtual int Id { get; protected set; }

        /// <summary>
        /// brutto
        /// </summary>
        public virtual double Waga { get; set; }
        /// <summary>
        /// aby wydruk dla klienta moglam rozroznic co mi poszlo i w jakiej ilosc
        /// </summary>
        public virtual string NumerListuPrzewozowego { get; set; }
        public virtual Wysylka Wysylka { get; set; }
        public virtual FirmaKurierska FirmaKurierska { get; set; }
        public virtual IList<DrutWyslany> Druty { get; set; }
        public virtual IList<Swiadectwo> Swiadectwa { get; set; }

    }
}
