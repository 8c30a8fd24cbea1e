/*
 * Selects entities whose Norma equals the one passed to the constructor, compared with ==; the
 * lambda reads this object's Norma property, which cannot change after construction.
 */
using System;
using System.Linq.Expressions;
using GalneRia.Entities.OEM;
using GalneRia.Entities.Interfaces;

namespace GalneRia.Specification.OemSpecifications
{
    public class NormaSpecification<T> : SpecificationBase<T> where T : NormaEntity
    {
        public Norma Norma { get; private set; }

        public NormaSpecification(Norma norma) {
            Norma = norma;
        }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                return p => p.Norma == Norma;
            }
        }
    }
}
