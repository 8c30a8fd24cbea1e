/*
 * Records that an Oferta was sent by a Pracownik at DataWysylki, and keeps the sent file's bytes
 * in PlikOferty.
 */
using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli WysylkaOferty
    /// </summary>
    public class WysylkaOferty : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual DateTime DataWysylki { get; set; }
        public virtual byte[] PlikOferty { get; set; }
        public virtual Oferta Oferta { get; set; }
        public virtual Pracownik Pracownik { get; set; }
    }
}
