/*
 * Maps Email to oem.email: EmailAddress lives in column email and Klient is a many-to-one
 * reference using the default foreign key column.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class EmailMap : ClassMap<Email> {
        public EmailMap()
        {
            Schema("oem");
            Table("email");
            Id(x => x.Id).GeneratedBy.Native("email_id_seq");
            Map(x => x.EmailAddress)
                .Column("email");
            References(x => x.Klient);
        }
    }
}
