/*
 * Simple lookup entity holding just an Id and a Nazwa, with virtual properties for NHibernate
 * proxies.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    public class OpcjaPoprawy : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
