/*
 * Records the receipt of a WireOrder delivery: the employee who accepted it, the courier that
 * brought it, a note, and creation and modification times.
 */
using System;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Entities.Storage
{
    /// <summary>
    /// The reception of a delivery from the employed supplier.
    /// </summary>
    public class WireOrderSupplyShipmentAcceptance : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Note { get; set; }
        public virtual DateTime CreatedTime { get; set; }
        /// <summary>
        /// Nullable, so an unset modification time is null, while CreatedTime always holds a value.
        /// </summary>
        public virtual DateTime? ModifiedTime { get; set; }

        public virtual Pracownik Employee { get; set; }
        public virtual FirmaKurierska Courier { get; set; }
        public virtual WireOrder WireOrder { get; set; }

        public override string ToString()
        {
            // Joins the order number and this Id, e.g. order "A1" with Id 5 gives "A1 - 5". It
            // throws if WireOrder is null.
            return WireOrder.OrderNumber + " - " + Id;
        }
    }
}
