/*
 * Production plan for one PozycjaZlecenia, recording who created and last changed it, a quantity
 * and notes, its steps keyed by int and the production materials used.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
    public class Schemat : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
		public virtual DateTime DataUtworzenia { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual double Ilosc { get; set; }
		/// <summary>
		/// Non-nullable DateTime, so an unset change date reads as DateTime.MinValue rather than
		/// null, unlike PozycjaZlecenia.DataZmiany.
		/// </summary>
		public virtual DateTime DataZmiany { get; set; }
        /// <summary>
        /// Resolves to Tracking.PozycjaZlecenia, since a type in the enclosing namespace wins over
        /// the one imported from Entities.OEM.
        /// </summary>
        public virtual PozycjaZlecenia PozycjaZlecenia { get; set; }
        public virtual Pracownik Pracownik { get; set; }
		public virtual Pracownik PracownikZmiany { get; set; }
        public virtual IDictionary<int, PozycjaSchematu> PozycjeSchematu { get; set; }
        public virtual IList<MaterialProdukcyjny> MaterialyProdukcyjne { get; set; }
        #endregion

        #region NHibernate
        public Schemat()
        {
            PozycjeSchematu = new Dictionary<int, PozycjaSchematu>();
            MaterialyProdukcyjne = new List<MaterialProdukcyjny>();
        }
        #endregion
    }
}
