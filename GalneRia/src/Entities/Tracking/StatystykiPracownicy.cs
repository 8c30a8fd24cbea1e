/*
 * Pairs one Pracownik with a single double Wartosc, identified by Id and held in virtual
 * properties for NHibernate.
 */
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
    public class StatystykiPracownicy : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual double Wartosc { get; set; }
        public virtual Pracownik Pracownik { get; set; }
        #endregion

        #region NHibernate
        #endregion

    }
}
