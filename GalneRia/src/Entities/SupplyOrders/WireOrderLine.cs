/*
 * One wire order line: a nominal Diameter with minus and plus tolerances, an EnduranceMin to
 * EnduranceMax range, Quantity at UnitPrice in MeasureUnit, plus grade and packaging.
 */
using FluentValidation;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.SupplyOrders
{
	public class WireOrderLine : IdEntity
	// Pozycja zamówienia
	{
		#region Properties

		public virtual int Id { get; protected set; }
		public virtual decimal Diameter { get; set; }
		public virtual decimal DiameterToleranceMinus { get; set; }
		public virtual decimal DiameterTolerancePlus { get; set; }
		public virtual decimal EnduranceMin { get; set; }
		public virtual decimal EnduranceMax { get; set; }
		public virtual decimal Quantity { get; set; }
		public virtual decimal UnitPrice { get; set; }
		public virtual JednostkaMiary MeasureUnit { get; set; }
		public virtual Gatunek MaterialGrade { get; set; }
		public virtual Pakowanie Packaging { get; set; }
		/// <summary>
		/// Back-reference to the owning order; set it when adding the line to WireOrder.OrderLines,
		/// since nothing in either class links the two automatically.
		/// </summary>
		public virtual WireOrder WireOrder { get; set; }

		#endregion


		#region NHibernate
		#endregion

		#region Methods

		#endregion
	}
}
