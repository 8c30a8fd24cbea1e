/*
 * Assigns a Maszyna to a PozycjaSchematu step, with the Szereg flag stored per assignment; members
 * are virtual so NHibernate can proxy them.
 */
using System;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
    public class MaszynaPozycjiSchematu : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual Boolean Szereg { get; set; }
        public virtual PozycjaSchematu PozycjaSchematu { get; set; }
        /// <summary>
        /// The machine (oem.maszyna) assigned to the step.
        /// </summary>
        public virtual Maszyna Maszyna { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
