/*
 * An electronic certificate for a shipped wire order line. It copies order, invoice, grade, heat,
 * dimension, weight, customer and address data into its own columns, as the source notes after
 * each property record. It also owns chemical, mechanical and packaging child rows. Numeric fields
 * are decimal, whereas Swiadectwo uses double, so copying from it needs a conversion. It
 * references the Material, Wysylka and PozycjaZlecenia it describes.
 */
using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    /// <summary>
    /// Implementacja obiektu encji dla tabeli Swiadectwo wersja elektroniczna
    /// </summary>
    public class WireCertificate : IdEntity
    {
        public WireCertificate()
        {
            // All three child lists start empty so rows can be added before saving. Each child has
            // a WireCertificate back-reference, and nothing here sets it.
            ChemicalComposition = new List<WireCertificateChemicalComposition>();
            MechanicalParameters = new List<WireCertificateMechanicalParameters>();
            Packaging = new List<WireCertificatePackaging>();
        }

        public virtual int Id { get; protected set; }

        /// <summary>
        /// Stored as text, even though the noted source Zlecenie.Id is an int.
        /// </summary>
        public virtual string OrderNumber { get; set; }
            //Zlecenie.Id (t1rnumer)
        public virtual string CustomerOrderNumber { get; set; }
            //Zlecenie.NumerZamowieniaKlienta (t1wzamklienta)
        public virtual string InvoiceNumber { get; set; } 
            //Faktura.Nazwa (t1fnazwa)
        public virtual DateTime OrderDate { get; set; }
            //Zlecenie.DataZamowienia (t1swiadectwo)
        public virtual string GatunekLanguage { get; set; }
            //SwiadectwoSkladChemiczny.JezykGatunkuMaterialu
        public virtual string GatunekName { get; set; }
            //Gatunek.Nazwa (t1mat)
        public virtual string WytopName { get; set; }
            //Swiadectwo.Wytop (t1wytop)
        public virtual string NormaWykonania { get; set; } 
            //Swiadectwo.NormaWykonania (t1naz)
        public virtual decimal Diameter { get; set; }
            //Swiadectwo.Wymiar (t1dw1)
        public virtual decimal ToleranceUpper { get; set; } 
            //Swiadectwo.TolGorna (t1tg)
        public virtual decimal ToleranceLower { get; set; } 
            //Swiadectwo.TolDolna (t1td)
        public virtual decimal Weight { get; set; } 
            //Swiadectwo.Waga (t1wag)
        public virtual int SpoolCount { get; set; } 
            //Swiadectwo.IloscSztuk (t1ilosc)
        public virtual string CustomerName { get; set; }
            //Klient.Nazwa (s2naz)
        public virtual string CustomerShortName { get; set; } 
            //Klient.NazwaSkrocona (s2skr)
        public virtual string CustomerAddressCountry { get; set; }
            //Kraj.Nazwa (s3nfir)
        public virtual string CustomerAddressZipCode { get; set; }
            //Adres.KodPocztowy (s3kod)
        public virtual string CustomerAddressCity { get; set; }
            //Adres.Miejscowosc (s3mias)
        public virtual string CustomerAddressStreet { get; set; }
            //Adres.Ulica (s3ulic)
        public virtual string CustomerAddressNumber { get; set; }
            //Adres.NumerLokalu (s3numl1)
        public virtual string CustomerPhoneNumber { get; set; }
            //Adres.NumerTelefonu (s3tel)
        public virtual string CustomerEmail { get; set; }
            //Adres.Email (s3mail)
        public virtual string CustomerNip { get; set; }
            //Klient.NipCzescTekstowa(s2nip)
        public virtual DateTime PrintTime { get; set; }
            //Swiadectwo.DataWydruku (t1datawy)
        public virtual string ReportLanguage { get; set; }

        /// <summary>
        /// ReportLanguage above has no source note. These three references link the certificate to
        /// the entities it describes, next to the copied columns.
        /// </summary>
        public virtual Material Material { get; set; }
        public virtual Wysylka Shipment { get; set; }
        public virtual PozycjaZlecenia OrderLine { get; set; }
        /// <summary>
        /// These lists are the certificate's own rows. They are separate from Swiadectwo's
        /// SkladChemiczny and WlasciwosciMechaniczne lists.
        /// </summary>
        public virtual IList<WireCertificateChemicalComposition> ChemicalComposition { get; set; }
        public virtual IList<WireCertificateMechanicalParameters> MechanicalParameters { get; set; }
        public virtual IList<WireCertificatePackaging> Packaging { get; set; }
    }
}
