/*
 * A flat row for printing a production scheme. Each row copies an order line's fields and one
 * scheme position's machine group, machine, dimensions, packaging and worker as plain text and
 * numbers, with no entity references. Related records are identified only by integer ids.
 */
using System;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class TmpWydrukSchematu : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual DateTime Klucz { get; set; }

        public virtual string Klient { get; set; }
        public virtual DateTime TerminRealizacji { get; set; }
        /// <summary>
        /// This and the other Id columns are plain ints, not references, so loading a row never
        /// pulls in the order line, scheme or scheme position.
        /// </summary>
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
        public virtual int IdSchematuProdukcji { get; set; }
        public virtual string UwagiSchematuProdukcji { get; set; }
        public virtual double IloscSchematuProdukcji { get; set; }
        public virtual int IdPozycjiSchematu { get; set; }
        public virtual string GrupaMaszyny { get; set; }
        public virtual string Maszyna { get; set; }
        /// <summary>
        /// Input and final dimensions are doubles, unlike Wymiar, which stays text as it is on the
        /// order line.
        /// </summary>
        public virtual double WymiarWejsciowy { get; set; }
        public virtual double WymiarKoncowy { get; set; }
        public virtual string Pakowanie { get; set; }
        public virtual string Pracownik { get; set; }

        public virtual string UwagiPozycjiSchematu { get; set; }
    }
}
