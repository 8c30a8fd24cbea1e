/*
 * Base for specifications that combine two others. It keeps the Left and Right operands, set once
 * in the constructor, and leaves SpecExpression to the derived class, which decides how they
 * combine.
 */
#region

using System.Linq.Expressions;

#endregion

namespace GalneRia.Specification
{
    internal abstract class CompositeSpecificationBase<T> : SpecificationBase<T>
    {
        #region Public Properties

        public ISpecification<T> Left
        {
            get;
            private set;
        }

        public ISpecification<T> Right
        {
            get;
            private set;
        }

        #endregion

        #region Constructors and Destructors

        protected CompositeSpecificationBase(ISpecification<T> left, ISpecification<T> right)
        {
            this.Left = left;
            this.Right = right;
        }

        #endregion
    }
}
