/*
 * Holds one numbered line of a Zlecenie: material grade, dimension and tolerance text, quantity,
 * price, line state and flags, plus the WireCertificate records tied to it. Dimension, tolerances,
 * strength, elongation and quantity are strings, so any arithmetic on them needs parsing first.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli PozycjaZlecenia
    /// </summary>
    public class PozycjaZlecenia : IdEntity
    {
        public PozycjaZlecenia()
        {
            // Starts with an empty list so certificates can be added to a new line without a null
            // check.
            WireCertificates = new List<WireCertificate>();
        }

        public virtual int Id { get; protected set; }
        public virtual int NumerPozycji { get; set; }
        public virtual string Wymiar { get; set; }
        public virtual bool Swiadectwo { get; set; }
        public virtual string TolDolna { get; set; }
        public virtual string TolGorna { get; set; }
        public virtual string Wydluzenie { get; set; }
        public virtual string WytrzymaloscMin { get; set; }
        public virtual string Ilosc { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual string StanZlecenia { get; set; }
        public virtual double Cena { get; set; }
        public virtual string WytrzymaloscMax { get; set; }
        public virtual bool PowierzonyMaterial { get; set; }
        public virtual bool CenaOpakowania { get; set; }
        public virtual Zlecenie Zlecenie { get; set; }
        public virtual Gatunek Gatunek { get; set; }
        public virtual JednostkaMiary JednostkaMiary { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual Waluta Waluta { get; set; }
        public virtual Magazyn Magazyn { get; set; }
        public virtual IList<WireCertificate> WireCertificates { get; set; }

        public override string ToString()
        {
            // Shows the line by its number alone, e.g. NumerPozycji 3 gives "3".
            return NumerPozycji.ToString();
        }
    }
}
