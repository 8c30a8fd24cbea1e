using System;
using System.Collections.Generic;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.Tracking
{
	// Drut - element podazajacy za schematem
	// Elementy -> Rodzic
	public class Drut : IdEntity
	{
		#region Properties

		// Id
		public virtual int Id { get; protected set; }

		// Data poczatku obrabiania
		public virtual DateTime DataUtworzenia { get; set; }

		// Przedzial srednicy nm do min, max np. 2.95, 3.05
		public virtual double WymiarMin { get; set; }

		/// <summary>
		/// Upper end of the diameter range; no check keeps it at or above WymiarMin.
		/// </summary>
		public virtual double WymiarMax { get; set; }

		// Uwagi
		public virtual string Uwagi { get; set; }

		// Ostatni zaszyty parametr maszynowy
		public virtual double ParametrMaszyny { get; set; }

		// Pojedyncza operacja zwiazana z przetwarzaniem drutu
		public virtual PozycjaSchematu PozycjaSchematu { get; set; }
		
		// Pracownik realizujacy dana czynnosc
		public virtual Pracownik Pracownik { get; set; }

		// Maszyna uzyta przy danej czynnosci
		public virtual Maszyna Maszyna { get; set; }

		// Rodzaj pakowania
		public virtual Pakowanie Pakowanie { get; set; }

		// Jezeli == 0, to drutem nie dzieli sie po pojedynczej operacji, jezeli == 1,
		// to mozna podzielic (np. po wygrzewaniu lub procesie suszenia)
		public virtual Opcja Opcja { get; set; }

		// Rodzice
		public virtual IList<Rodzic> Rodzice { get; set; }

		// Kontrola drutu
		public virtual IList<Kontrola> Kontrola { get; set; }

		// Dzieci
		public virtual IList<Rodzic> Potomkowie { get; set; }

		#endregion

		#region NHibernate
		/// <summary>
		/// All three collections start empty so a new coil can take parents, checks and children at
		/// once.
		/// </summary>
		public Drut()
		{
			// Rodzice and Potomkowie share the Rodzic type: the same link is a parent of one coil
			// and a child of another.
			Rodzice = new List<Rodzic>();
			Kontrola = new List<Kontrola>();
			Potomkowie = new List<Rodzic>();
		}
		#endregion
	}
}
