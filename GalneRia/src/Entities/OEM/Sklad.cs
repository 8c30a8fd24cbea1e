using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli Sklad
    /// </summary>
    public class Sklad : IdEntity
    {
        public virtual int Id { get; protected set; }
        /// <summary>
        /// The alloy can only be set by the mapping.
        /// </summary>
        public virtual Stop Stop { get; protected set; }
        public virtual Pierwiastek Pierwiastek { get; set; }
    }
}
