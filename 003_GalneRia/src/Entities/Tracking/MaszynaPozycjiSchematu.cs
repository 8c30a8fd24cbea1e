using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    /// <summary>
    /// Machine assignment for a scheme step.
    /// </summary>
    public class MaszynaPozycjiSchematu : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        /// <summary>
        /// Flag for whether the machine runs in series.
        /// </summary>
        public virtual Boolean Szereg { get; set; }
        public virtual PozycjaSchematu PozycjaSchematu { get; set; }
        /// <summary>
        /// Maszyna has type MaszynaPozycjiSchematu, so it refers to another assignment of this same
        /// class, not to a machine entity.
        /// </summary>
        public virtual MaszynaPozycjiSchematu Maszyna { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
