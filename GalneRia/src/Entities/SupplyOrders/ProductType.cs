/*
 * Groups Product entities under a named type; the constructor starts Products as an empty list so
 * a new instance can take products before NHibernate loads any, and ToString returns Name.
 */
using System.Collections.Generic;
using FluentValidation.Validators;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.SupplyOrders
{
	public class ProductType : IdEntity
	// Rodzaj towaru.
	{
		#region Properties

		public virtual int Id { get; protected set; }
		public virtual string Name { get; set; }
		public virtual IList<Product> Products { get; set; }

		#endregion

		#region NHibernate

		public ProductType()
		{
			Products = new List<Product>();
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
