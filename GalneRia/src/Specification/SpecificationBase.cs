/*
 * Root of the specification types. Subclasses supply SpecExpression as an expression tree, and
 * IsSatisfiedBy tests one object in memory with a delegate compiled from that tree.
 */
#region

using System;
using System.Linq.Expressions;

#endregion

namespace GalneRia.Specification
{
    public abstract class SpecificationBase<T> : ISpecification<T>
    {
        #region Fields

        private Func<T, bool> _compiledExpression;

        #endregion

        #region Public Properties

        public abstract Expression<Func<T, bool>> SpecExpression
        {
            get;
        }

        #endregion

        #region Private Properties

        private Func<T, bool> CompiledExpression
        {
            get
            {
                // The tree is compiled on the first IsSatisfiedBy and cached, so later calls reuse
                // one delegate.
                return _compiledExpression ?? (_compiledExpression = SpecExpression.Compile());
            }
        }

        #endregion

        #region Public Methods and Operators

        public bool IsSatisfiedBy(T obj)
        {
            // A null obj makes the shown subclasses throw, since their predicates read a property
            // of it.
            return CompiledExpression.Invoke(obj);
        }

        #endregion
    }
}
