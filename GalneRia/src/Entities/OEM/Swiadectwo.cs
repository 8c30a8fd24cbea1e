/*
 * Holds a certificate for an order: order, customer order and invoice numbers, heat, standard,
 * numeric dimension and tolerances, weight and piece count. It links to its package, customer,
 * grade and packaging, and carries chemical composition and mechanical property rows.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli Swiadectwo
    /// </summary>
    public class Swiadectwo : IdEntity
    {
        public Swiadectwo()
        {
            // Both child lists start empty so rows can be appended before the certificate is
            // saved.
            this.SkladChemiczny = new List<SwiadectwoSkladChemiczny>();
            this.WlasciwosciMechaniczne = new List<WlasciwosciMechaniczne>();
        }

        public virtual int Id { get; protected set; }
        public virtual string NumerZlecenia { get; set; }
        public virtual string NrZamowieniaKlienta { get; set; }
        public virtual string NumerFaktury { get; set; }
        /// <summary>
        /// DateTime is not nullable here, so an unset date stays at DateTime.MinValue; the same
        /// holds for DataWydruku.
        /// </summary>
        public virtual DateTime DataZamowienia { get; set; }
        public virtual string Wytop { get; set; }
        public virtual string NormaWykonania { get; set; }
        public virtual double Wymiar { get; set; }
        public virtual double TolDolna { get; set; }
        public virtual double TolGorna { get; set; }
        public virtual double Waga { get; set; }
        public virtual int IloscSztuk { get; set; }
        public virtual DateTime DataWydruku { get; set; }

        public virtual PaczkaWysylki PaczkaWysylki { get; set; }
        public virtual Klient Klient { get; set; }
        public virtual Gatunek Gatunek { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual IList<SwiadectwoSkladChemiczny> SkladChemiczny { get; set; }
        public virtual IList<WlasciwosciMechaniczne> WlasciwosciMechaniczne { get; set; }
    }
}
