/*
 * One chemical element value on a Swiadectwo, stored as a double and linked to its Pierwiastek.
 * WireCertificateChemicalComposition keeps its amount as a string instead.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli SwiadectwoSkladChemiczny
    /// </summary>
    public class SwiadectwoSkladChemiczny : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual double Wartosc { get; set; }

        public virtual Swiadectwo Swiadectwo { get; set; }
        public virtual Pierwiastek Pierwiastek { get; set; }
    }
}
