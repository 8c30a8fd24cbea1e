/*
 * Supplier entity holding contact details and a list of SupplierAddress links; AddAddres wraps an
 * Address with a description and a back-reference to this supplier, and ToString returns
 * CompanyName.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.SupplyOrders
{
	public class Supplier : IdEntity
	// Dostawca, zglasza zapotrzebowanie na drut.
	{
		#region Properties

		public virtual int Id { get; protected set; }
		public virtual string CompanyName { get; set; }
		public virtual string TelephoneNumber { get; set; }
		public virtual string FaxNumber { get; set; }
		public virtual string EmailAddress { get; set; }
		public virtual IList<SupplierAddress> SupplierAddresses { get; set; }

		#endregion

		#region NHibernate

		public Supplier()
		{
			SupplierAddresses = new List<SupplierAddress>();
		}
		#endregion


		#region Methods

		/// <summary>
		/// Sets Supplier to this so both sides of the link agree before saving; adding the same
		/// Address twice yields two separate SupplierAddress entries.
		/// </summary>
		public virtual void AddAddres(Address address, string description)
		{
			SupplierAddresses.Add(new SupplierAddress { Address = address, Supplier = this, Description = description});
		}

		public override string ToString()
		{
			return CompanyName;
		}
		#endregion
	}
}
