/*
 * Records how much of one PozycjaZlecenia goes into one Wysylka. Ilosc here is a double, while the
 * order line keeps its quantity as a string.
 */
using FluentNHibernate.Utils;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli PozycjaWysylki
    ///</summary>
    public class PozycjaWysylki : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual double Ilosc { get; set; }
        public virtual Wysylka Wysylka { get; set; }
        public virtual PozycjaZlecenia PozycjaZlecenia { get; set; }
    }
}
