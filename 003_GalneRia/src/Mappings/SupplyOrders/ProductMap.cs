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

            // Cascade.All means deleting a product also deletes its product type, and through that
            // type's own cascade, its other products too.
            References(x => x.ProductType).Column("product_type_id").Cascade.All();
        }
    }
}
