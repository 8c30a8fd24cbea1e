/*
 * An alloy name with the Gatunek grades that belong to it; ToString shows Nazwa.
 */
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli Stop
    ///</summary>
    public class Stop : IdEntity
    {
        public Stop()
        {
            // Empty at construction so grades can be added without a null check.
            Gatunki = new List<Gatunek>();
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        public virtual IList<Gatunek> Gatunki { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
