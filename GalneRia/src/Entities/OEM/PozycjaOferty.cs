/*
 * Holds one numbered line of an Oferta: grade, dimension and tolerance text, quantity, price with
 * an integer Rabat, currency, packaging, unit and warehouse. Most of its fields match
 * PozycjaZlecenia. The differences are Rabat here and StanZlecenia there, so a column added to one
 * usually needs checking in the other.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli PozycjaOferty
    ///</summary>
    public class PozycjaOferty : IdEntity
    {
        /// <summary>
        /// Only this class or a subclass can assign Id. Members are virtual so a runtime proxy
        /// subclass can override them.
        /// </summary>
        public virtual int Id { get; protected set; }
        public virtual int NumerPozycji { get; set; }
        public virtual string Wymiar { get; set; }
        public virtual string TolDolna { get; set; }
        public virtual string TolGorna { get; set; }
        public virtual string Wydluzenie { get; set; }
        public virtual string WytrzymaloscMin { get; set; }
        public virtual string Ilosc { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual double Cena { get; set; }
        public virtual int Rabat { get; set; }
        public virtual string WytrzymaloscMax { get; set; }
        public virtual bool CenaOpakowania { get; set; }
        public virtual bool PowierzonyMaterial { get; set; }
        public virtual bool Swiadectwo { get; set; }
        public virtual Oferta Oferta { get; set; }
        public virtual Gatunek Gatunek { get; set; }
        public virtual JednostkaMiary JednostkaMiary { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual Waluta Waluta { get; set; }
        public virtual Magazyn Magazyn { get; set; }
    }
}
