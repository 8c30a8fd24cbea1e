/*
 * Tracking-side order line: the requested dimension, tolerances, elongation, strength range and
 * quantity are kept as strings, alongside certificate and customer-material flags, a link to its
 * OEM counterpart, the parent Zlecenie, Status, and the Schemat plans keyed by int.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking {
    public class PozycjaZlecenia : IdEntity, StatusEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual string Wymiar { get; set; }
        public virtual bool Swiadectwo { get; set; }
        public virtual string TolDolna { get; set; }
        public virtual string TolGorna { get; set; }
        public virtual string Wydluzenie { get; set; }
        public virtual string WytrzymaloscMin { get; set; }
        public virtual string WytrzymaloscMax { get; set; }
        public virtual string Ilosc { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual Boolean PowierzonyMaterial { get; set; }
        public virtual DateTime? DataZmiany { get; set; }
        /// <summary>
        /// Fully qualified because inside this class the bare name PozycjaZlecenia resolves to the
        /// Tracking type itself.
        /// </summary>
        public virtual Entities.OEM.PozycjaZlecenia PozycjaZleceniaOEM { get; set; }
        public virtual Zlecenie Zlecenie { get; set; }
        public virtual Gatunek Gatunek { get; set; }
        public virtual JednostkaMiary JednostkaMiary { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual Magazyn Magazyn { get; set; }
        // Status
        public virtual Status Status { get; set; }
        // Collection of Schemats
        public virtual IDictionary<int, Schemat> Schematy { get; set; }
        #endregion

        #region NHibernate
        public PozycjaZlecenia()
        {
            Schematy = new Dictionary<int, Schemat>();
        }
        /// <summary>
        /// Read-only shortcut to Status.Id; it needs Status assigned, otherwise reading it throws
        /// NullReferenceException.
        /// </summary>
        public virtual int StatusId 
        {
            get { return this.Status.Id; }
        }
        #endregion

        #region Methods
        #endregion
    }
}
