/*
 * Value-compared entity: two instances are equal when Nazwa and Wartosc both match, and
 * GetHashCode mixes the same two fields, so equal instances hash alike. Nazwa must be set, because
 * both methods call it directly.
 */
using System;

namespace GalneRia.Entities.OEM
{
    public class NumerOfertyUstawienia
    {
        public NumerOfertyUstawienia()
        {
        }

        public virtual string Nazwa { get; set; }

        public virtual int Wartosc { get; set; }

        public override bool Equals(object obj)
        {
            if (obj is NumerOfertyUstawienia)
            {
                var numerOfertyUstawienia = (NumerOfertyUstawienia) obj;
                if (numerOfertyUstawienia.Nazwa.Equals(Nazwa) && numerOfertyUstawienia.Wartosc == Wartosc)
                {
                    return true;
                }
            }
            return false;
        }

        public override Int32 GetHashCode()
        {
            var referenceHashCode = 17;
            // Example: 17 × 23 = 391, plus the hash of Nazwa. That total is multiplied by 23 and
            // Wartosc is added, since an int hashes to itself. Overflow wraps in the default
            // unchecked context.
            referenceHashCode = referenceHashCode*23 + Nazwa.GetHashCode();
            referenceHashCode = referenceHashCode*23 + Wartosc.GetHashCode();
            return referenceHashCode;
        }
    }
}
