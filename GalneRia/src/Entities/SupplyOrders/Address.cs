/*
 * A postal address with coordinates, used by supply orders; ToString formats it as multi-line
 * text.
 */
using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.SupplyOrders
{
    public class Address : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Country { get; set; }
        public virtual string City { get; set; }
        public virtual string PostalCode { get; set; }
        public virtual string AddressLine1 { get; set; }
        public virtual string AddressLine2 { get; set; }
        public virtual string AddressLine3 { get; set; }
        public virtual double Latitude { get; set; }
        public virtual double Longitude { get; set; }

        public override string ToString()
        {
            return
                Country                                                                                  + Environment.NewLine +
                PostalCode + ", " + City                                                                 + Environment.NewLine +
                AddressLine1 + (String.IsNullOrEmpty(AddressLine2) ? String.Empty : Environment.NewLine +
                AddressLine2) + (String.IsNullOrEmpty(AddressLine3) ? String.Empty : Environment.NewLine +
                AddressLine3);
        }
    }
}
