/*
 * Link entity between a Supplier and an Address carrying a free-text Description; ToString returns
 * that Description, so it yields null when none was set.
 */
namespace GalneRia.Entities.SupplyOrders
{
    public class SupplierAddress
    {
        #region Properties

        public virtual int Id { get; set; }
        public virtual string Description { get; set; }
        public virtual Supplier Supplier { get; set; }
        public virtual Address Address { get; set; }

        #endregion


        #region NHibernate
        public SupplierAddress()
        { 
        
        }
        #endregion

        #region Methods

        public override string ToString()
        {
            return Description;
        }


        #endregion

    }

}
