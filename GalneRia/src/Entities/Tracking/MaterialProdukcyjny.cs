/*
 * Production material used by a Schemat: a WymiarMin to WymiarMax range, Ilosc, Wytrzymalosc and
 * creation date, tied to the source Material, the Pracownik and the Pakowanie.
 */
using System;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
    public class MaterialProdukcyjny : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual double WymiarMin { get; set; }
        public virtual double Ilosc { get; set; }
        public virtual DateTime DataUtworzenia { get; set; }
        public virtual double WymiarMax { get; set; }
        public virtual double Wytrzymalosc { get; set; }
        /// <summary>
        /// Points back to the Schemat whose MaterialyProdukcyjne list can hold this row.
        /// </summary>
        public virtual Schemat Schemat { get; set; }
        public virtual Pracownik Pracownik { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual Material Material { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
