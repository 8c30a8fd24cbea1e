/*
 * Persistable lookup with a protected-set Id and a name that ToString returns.
 * MeltChemicalComposition includes that text in its own label.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Pierwiastek : IdEntity
    {
        public Pierwiastek()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
