/*
 * Tracking-side order header: number, deadline, order and change dates, notes, customer, OEM
 * status and counterpart, and its PozycjaZlecenia lines keyed by int, started empty by the
 * constructor.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking {
    public class Zlecenie : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual string Numer { get; set; }
        public virtual DateTime Termin { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual DateTime DataZamowienia { get; set; }
        public virtual DateTime? DataZmiany { get; set; }
        /// <summary>
        /// Qualified with Entities.OEM because the bare name Zlecenie here means this Tracking
        /// class.
        /// </summary>
        public virtual Entities.OEM.Zlecenie ZlecenieOEM { get; set; }
        public virtual Klient Klient { get; set; }
        public virtual Entities.OEM.Status Status { get; set; }
        // Collection of PozycjaZlecenia
        public virtual IDictionary<int, PozycjaZlecenia> PozycjeZlecenia { get; set; }
        #endregion

        #region NHibernate
        public Zlecenie()
        {
            PozycjeZlecenia = new Dictionary<int, PozycjaZlecenia>();
        }
        #endregion

    }

}
