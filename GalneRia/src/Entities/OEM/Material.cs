/*
 * Persistable entity with a creation date, several numeric properties held as doubles, and
 * references to Gatunek, Dostawca and Waluta. It also holds a list of SkladChemiczny rows, which
 * starts empty.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Material : IdEntity
    {
        public Material()
        {
            this.SkladChemiczny = new List<SkladChemiczny>();
        }

        public virtual int Id { get; protected set; }

        public virtual DateTime DataUtworzenia { get; set; }
        public virtual Double Wymiar { get; set; }
        // wytop
        public virtual string Wytop { get; set; }
        // Wytrzymalosc na rozciagniecie netto
        public virtual Double Wytrzymalosc { get; set; }
        // Wydluzenie netto
        public virtual Double Wydluzenie { get; set; }
        // wielkosc partii materialu
        public virtual Double Ilosc { get; set; }
        // cena brutto
        public virtual Double Cena { get; set; }

        public virtual Gatunek Gatunek { get; set; }
        public virtual Dostawca Dostawca { get; set; }
        public virtual Waluta Waluta { get; set; }
        public virtual IList<SkladChemiczny> SkladChemiczny { get; set; }
        /// <summary>
        /// Gives only the Id, which stays 0 until it is set, so unsaved instances all display as
        /// "0".
        /// </summary>
        public override string ToString()
        {
            return Id.ToString();
        }
    }
}
