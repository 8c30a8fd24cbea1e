/*
 * Towar product entity with a name and a ProductType; virtual members let NHibernate proxy it, and
 * ToString shows the name.
 */
namespace GalneRia.Entities.SupplyOrders
{
	public class Product
	// Towar
	{
		#region Properties

		public virtual int Id { get; protected set; }
		public virtual string Name { get; set; }
		public virtual ProductType ProductType { get; set; }

		#endregion

		#region NHibernate

		public Product()
		{
		}
		#endregion


		#region Methods

		public override string ToString()
		{
			return Name;
		}
		#endregion
	}
}
