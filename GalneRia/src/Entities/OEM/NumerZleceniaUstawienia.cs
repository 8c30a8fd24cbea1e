/*
 * Value-compared entity with the same rule as NumerOfertyUstawienia: equal when Nazwa and Wartosc
 * match, and hashed from those two fields. Both methods dereference Nazwa, so it must be non-null.
 */
using System;

namespace GalneRia.Entities.OEM
{
    public class NumerZleceniaUstawienia
    {
        public NumerZleceniaUstawienia()
        {
        }

        public virtual string Nazwa { get; set; }

        public virtual int Wartosc { get; set; }

        public override bool Equals(object obj)
        {
            if (obj is NumerZleceniaUstawienia)
            {
                var numerZleceniaUstawienia = (NumerZleceniaUstawienia) obj;
                if (numerZleceniaUstawienia.Nazwa.Equals(Nazwa) && numerZleceniaUstawienia.Wartosc == Wartosc)
                {
                    return true;
                }
            }
            return false;
        }

        public override Int32 GetHashCode()
        {
            var referenceHashCode = 17;
            // Combines the fields as (17 × 23 + hash of Nazwa) × 23 + Wartosc. With unchecked
            // arithmetic, any overflow wraps instead of throwing.
            referenceHashCode = referenceHashCode*23 + Nazwa.GetHashCode();
            referenceHashCode = referenceHashCode*23 + Wartosc.GetHashCode();
            return referenceHashCode;
        }
    }
}
