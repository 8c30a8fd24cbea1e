/*
 * A flat row for printing an order specification. It copies order line fields, one wire with its
 * inspection results, the package, prices, the delivery address and customer naming and payment
 * terms into text and number columns, with no entity references. The order-line block mirrors
 * TmpWydrukSchematu's columns and adds NumerZlecenia.
 */
using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class TmpWydrukSpecyfikacji : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual DateTime Klucz { get; set; }

        public virtual string NumerZlecenia { get; set; }
        public virtual string Klient { get; set; }
        public virtual DateTime TerminRealizacji { get; set; }
        public virtual int IdPozycjiZlecenia { get; set; }
        public virtual string GatunekMaterialu { get; set; }
        public virtual string Magazyn { get; set; }
        public virtual bool MaterialPowierzony { get; set; }
        public virtual string Wymiar { get; set; }
        public virtual string Ilosc { get; set; }
        public virtual string Jednostka { get; set; }
        public virtual string TolDolna { get; set; }
        public virtual string TolGorna { get; set; }
        public virtual string WytrzymaloscMin { get; set; }
        public virtual string WytrzymaloscMax { get; set; }
        public virtual string Wydluzenie { get; set; }
        public virtual string PakowaniePozycjaZlecenia { get; set; }
        public virtual string UwagiPozycjaZlecenia { get; set; }


        /// <summary>
        /// From here on the columns describe one wire and its inspection. Measured values are
        /// doubles, while the limits KontrolaMin and KontrolaMax are strings, so compare them only
        /// after parsing.
        /// </summary>
        public virtual int DrutNumer { get; set; }
        public virtual string KontrolaOpakowanie { get; set; }
        public virtual string DrutPracownik { get; set; }
        public virtual string KontrolaMin { get; set; }
        public virtual string KontrolaMax { get; set; }
        public virtual double KontrolaWaga { get; set; }
        public virtual string KontrolaZwickUstawienie { get; set; }
        public virtual double KontrolaZwickPomiar { get; set; }
        public virtual double KontrolaZwickProcent { get; set; }
        public virtual double KontrolaZwickSila { get; set; }
        public virtual double KontrolaZwickWytrzymalosc { get; set; }
        public virtual string KontrolaUwagi { get; set; }
        public virtual string KontrolaZatwierdzenia { get; set; }
        public virtual string KontrolaPracownik { get; set; }
        public virtual int PaczkaNumer { get; set; }
        /// <summary>
        /// Package weight is text here, unlike KontrolaWaga, which is a double.
        /// </summary>
        public virtual string PaczkaWaga { get; set; }
        /// <summary>
        /// Cena and CenaPakowania are separate doubles; nothing here adds them together.
        /// </summary>
        public virtual double Cena { get; set; }
        public virtual double CenaPakowania { get; set; }

        /// <summary>
        /// The address columns hold copied strings, so a row keeps the values it was written with
        /// whatever happens to the address entity later.
        /// </summary>
        public virtual string AdresUlica { get; set; }
        public virtual string AdresNumer { get; set; }
        public virtual string AdresKodPocztowy { get; set; }
        public virtual string AdresMiejscowosc { get; set; }
        public virtual string AdresKraj { get; set; }
        public virtual string AdresTelefon { get; set; }
        public virtual string AdresEmail { get; set; }

        public virtual string TerminPlatnosci { get; set; }
        public virtual string KlientNazwaPelna { get; set; }
        public virtual string KlientWysylka { get; set; }
    }
}
