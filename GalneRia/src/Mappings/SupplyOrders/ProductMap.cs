using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    /// <summary>
    /// Maps a product to supply_orders.product.
    /// </summary>
    class ProductMap : ClassMap<Product>
    {
        public ProductMap()
        {
            Schema("supply_orders");
            Table("product");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("product_id_seq");

            Map(x => x.Name);

            // Saving a product also saves a new product type; deleting a product leaves its type and
            // the type's other products in place.
            References(x => x.ProductType).Column("product_type_id").Cascade.SaveUpdate();
        }
    }
}
