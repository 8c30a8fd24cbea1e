/*
 * Selects entities whose Klient equals the one passed to the constructor, compared with ==; the
 * lambda reads this object's Klient property, which cannot change after construction.
 */
using System;
using System.Linq.Expressions;
using GalneRia.Entities.OEM;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Specification.OemSpecifications
{
    public class KlientSpecification<T> : SpecificationBase<T> where T: KlientEntity
    {
        public Klient Klient { get; private set; }

        public KlientSpecification(Klient klient) {
            Klient = klient;
        }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                return p => p.Klient == Klient;
            }
        }
    }
}
