using System;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking {
    //  Kontrola podczas procesu produkcyjnego, taki jakby "szablon" pomiarow
    //  Zawiera informacje o parametrach przedzialu wymiarowego, pomiarze Zwick'a,
    //  ilosci i uwagach (np.: wygrzewanie)
    //  Kontrola dotyczy Drut
    public class Kontrola : IdEntity
    {
        #region Properties

        // Id
        public virtual int Id { get; protected set; }

        // Przedzial srednicy
        public virtual double WymiarMin { get; set; }

        /// <summary>
        /// Upper end of the measured diameter range, paired with WymiarMin.
        /// </summary>
        public virtual double WymiarMax { get; set; }

        // Ilosc szpuli np. 10,2 kg
        public virtual double Ilosc { get; set; }

        // Data stworzenia rekordu
        public virtual DateTime DataUtworzenia { get; set; }

        // Uwagi dodatkowe do przedzialu wymiarowego
        public virtual string Uwagi { get; set; }

        // Parametr z Zwick Test (700 / 990 /1455 ...)
        public virtual double ZwickPomiar { get; set; }

        // Parametr z ZwickTest (4/1/-5 ...)
        public virtual double ZwickSila { get; set; }

        // Parametr z Zwick Test (3,3% ...)
        public virtual double ZwickProcentWydluzenia { get; set; }

        // Parametr z Zwick Test (2000 / 1900 / 2100 ...)
        public virtual double ZwickWytrzymalosc { get; set; }

        // Pojedyncza operacja zwiazana z przetwarzaniem drutu
        public virtual Drut Drut { get; set; }

        // Rodzaj pakowania
        public virtual Pakowanie Pakowanie { get; set; }

        // Jezeli == 0, to drutem nie dzieli sie po pojedynczej operacji, jezeli == 1,
        // to mozna podzielic (np. po wygrzewaniu lub procesie suszenia)
        public virtual Opcja Opcja { get; set; }

        // Pracownik realizujacy dana czynnosc
        public virtual Pracownik Pracownik { get; set; }

        // Ustawienie dotyczace Zwick Test
        public virtual ZwickUstawienie ZwickUstawienie { get; set; }

        // Pracownik zatwierdzajacy dana produkcje
        public virtual Pracownik KtoZatwierdzilPracownik { get; set; }
        #endregion

        #region NHibernate
        #endregion
    }
}
