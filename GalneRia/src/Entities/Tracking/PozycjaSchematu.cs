/*
 * Defines one step of a Schemat: input and final Wymiar, notes, the assigned Pracownik, Pakowanie,
 * GrupaMaszyny, option and Status, plus the Drut records processed at this step.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
    //  Pozycja schematu
    //  Wiele Druty - jedna pozycja
    //  Wiele pozycji - jedna PozycjaZlecenia
    public class PozycjaSchematu : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual double WymiarWejsciowy { get; set; }
        public virtual double WymiarKoncowy { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual Schemat Schemat { get; set; }
        public virtual Pracownik Pracownik { get; set; }
        public virtual Pakowanie Pakowanie { get; set; }
        public virtual GrupaMaszyny GrupaMaszyny { get; set; }
        public virtual OpcjaPozycjiSchematu OpcjaPozycjiSchematu { get; set; }
        public virtual Status Status { get; set; }
        /// <summary>
        /// Keyed by int rather than held in a list; the constructor starts it empty, and
        /// Dictionary.Add with an existing key throws ArgumentException while the indexer replaces
        /// the entry.
        /// </summary>
        public virtual IDictionary<int, Drut> Druty { get; set; }
        #endregion

        #region NHibernate
        public PozycjaSchematu()
        {
            Druty = new Dictionary<int, Drut>();
        }
        #endregion
    }
}
