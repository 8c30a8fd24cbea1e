using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli StatusOferty
    /// </summary>
    public class StatusOferty : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

        /// <summary>
        /// Returns Nazwa, so a list of statuses shows names and a null name shows nothing.
        /// </summary>
        public override string ToString()
        {
            return Nazwa;
        }
    }
}
