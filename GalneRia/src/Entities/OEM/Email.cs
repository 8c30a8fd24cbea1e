/*
 * Persistable address string belonging to one Klient, with an Id that can only be set within the
 * hierarchy.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Email : IdEntity
    {
        public Email()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string EmailAddress { get; set; }

        public virtual Klient Klient { get; set; }
    }
}
