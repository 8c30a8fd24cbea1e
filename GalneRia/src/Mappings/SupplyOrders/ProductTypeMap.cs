/*
 * Maps product types onto supply_orders.product_type, each owning a collection of products.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class ProductTypeMap : ClassMap<ProductType>
    {
        public ProductTypeMap()
        {
            Schema("supply_orders");
            Table("product_type");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("product_type_id_seq");

            Map(x => x.Name);

            // Deleting a type deletes its products. The product's own reference writes
            // product_type_id.
            HasMany(x => x.Products).Inverse().Cascade.AllDeleteOrphan().KeyColumn("product_type_id");
        }
    }
}
