/*
 * Named Zwick test setting referenced by Kontrola.ZwickUstawienie, stored as just an Id and a
 * Nazwa.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    public class ZwickUstawienie : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
