/*
 * The shared header of supply orders: number, submit date, optional expected delivery date, note,
 * employee, supplier, address and currency. DieOrder and MiscellaneousOrder extend it with their
 * own line lists.
 */
using System;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.SupplyOrders
{
    public abstract class OrderBase : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string OrderNumber { get; set; }
        public virtual DateTime SubmitDate { get; set; }
        public virtual DateTime? ExpectedDeliveryDate { get; set; }
        public virtual string Note { get; set; }
        public virtual Pracownik Employee { get; set; }
        public virtual Supplier Supplier { get; set; }
        public virtual Address SubmitAddress { get; set; }
        public virtual Waluta Currency { get; set; }

        /// <summary>
        /// Shows only OrderNumber, which may be null.
        /// </summary>
        public override string ToString()
        {
            return OrderNumber;
        }
    }
}
