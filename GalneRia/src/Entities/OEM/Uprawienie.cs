/*
 * One permission: read and modify flags for a Pracownik on a Funkcja. Pracownik indexes these by
 * Funkcja.Id and Funkcja.Nazwa, so Funkcja must be set.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli Uprawnienie
    ///</summary>
    public class Uprawienie : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual bool WyznModyfikacji { get; set; }
        public virtual bool WyznOdczytu { get; set; }
        public virtual Pracownik Pracownik { get; set; }
        public virtual Funkcja Funkcja { get; set; }
    }
}
