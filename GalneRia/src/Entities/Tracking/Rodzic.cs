using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    //  Element, z ktorego Drut powstal (czyli wiemy z czego robiony jest dany element)
    //  Drut ma liste Rodzice, ktorzy w rzeczywistosci sa interpretowani juz jako Drut
    public class Rodzic : IdEntity
    {
        #region Entities
        /// <summary>
        /// Link between a coil (Drut) and one of its parents (DrutRodzic), with the weight taken
        /// from that parent.
        /// </summary>
        public virtual int Id { get; protected set; }
        /// <summary>
        /// Flag on the parent link, kept with the weight.
        /// </summary>
        public virtual Boolean WyznMaterialProdukcyjny { get; set; }
        public virtual double Waga { get; set; }
        public virtual Drut Drut { get; set; }
        public virtual Drut DrutRodzic { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
