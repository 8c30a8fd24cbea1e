/*
 * Persistable entity with two dates, text fields and an int PotwierdzenieId. It holds references
 * to Pracownik, Klient, StatusOferty, SposobWysylkiOferty, Email and Zlecenie, and a list of
 * PozycjaOferty rows that starts empty.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Oferta : IdEntity
    {
        public Oferta()
        {
            PozycjeOferty = new List<PozycjaOferty>();
        }

        public virtual int Id { get; protected set; }
        public virtual DateTime DataOferty { get; set; }
        public virtual DateTime DataWaznosci { get; set; }
        public virtual string Uwagi { get; set; }
        public virtual string Numer { get; set; }
        public virtual string OpisZakonczenia { get; set; }
        public virtual string CzasRealizacji { get; set; }
        /// <summary>
        /// A raw int rather than a reference, so nothing here ties it to a PotwierdzenieZlecenia
        /// object.
        /// </summary>
        public virtual int PotwierdzenieId { get; set; }

        public virtual Pracownik Pracownik { get; set; }
        public virtual Klient Klient { get; set; }
        public virtual StatusOferty StatusOferty { get; set; }
        public virtual SposobWysylkiOferty SposobWysylkiOferty { get; set; }
        public virtual Email Email { get; set; }
        public virtual Zlecenie Zlecenie { get; set; }

        public virtual IList<PozycjaOferty> PozycjeOferty { get; set; }
    }
}
