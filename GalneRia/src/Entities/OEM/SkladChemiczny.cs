using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli SkladChemiczny
    /// </summary>
    public class SkladChemiczny : IdEntity
    {
        public virtual int Id { get; protected set; }
        /// <summary>
        /// The value is text, while SwiadectwoSkladChemiczny.Wartosc holds a double.
        /// </summary>
        public virtual string Wartosc { get; set; }
        public virtual Sklad Sklad { get; set; }
        public virtual Material Material { get; set; }
    }
}
