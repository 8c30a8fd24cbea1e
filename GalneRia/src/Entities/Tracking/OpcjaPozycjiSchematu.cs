/*
 * Named lookup value referenced by PozycjaSchematu.OpcjaPozycjiSchematu; it holds only an Id and a
 * Nazwa.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    public class OpcjaPozycjiSchematu : IdEntity
    {
        #region Entities
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
