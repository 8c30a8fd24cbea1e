/*
 * Mechanical test values of one Drut recorded on a Swiadectwo, as doubles.
 * WireCertificateMechanicalParameters holds the same measures as decimals.
 */
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.Tracking;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli WlasciwosciMechaniczne
    /// </summary>
    public class WlasciwosciMechaniczne : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual double Sila { get; set; }
        public virtual double Wytrzymalosc { get; set; }
        public virtual double Procent { get; set; }

        public virtual Swiadectwo Swiadectwo { get; set; }
        public virtual Drut Drut { get; set; }
    }
}
