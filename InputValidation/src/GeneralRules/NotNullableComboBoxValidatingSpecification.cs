/*
 * Rejects a null value of type T, such as a combo box SelectedItem when nothing is chosen, and
 * accepts any value that is not null.
 */
using System;

namespace InputValidation.GeneralRules
{
    public class NotNullableComboBoxValidatingSpecification<T> : SpecificationBase<T>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Proszę, wybierz wartość z listy.";
            }
        }

        public override Predicate<T> ValidationPredicate
        {
            get
            {
                // For a value type T, x is never null, so every value passes.
                return new Predicate<T>(x => x != null);
            }
        }
    }
}
