using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    ///<summary>
    /// Implementacja obiektu encji dla tabeli UwagiOferty
    ///</summary>
    public class UwagiOferty : IdEntity
    {
        public virtual int Id { get; protected set; }
        /// <summary>
        /// Free-text remark attached to an offer.
        /// </summary>
        public virtual string Informacje { get; set; }
        public virtual Oferta Oferta { get; set; }
    }
}
