/*
 * Rejects only the exact empty string. InputValidator trims text before checking, so input of only
 * spaces is rejected too.
 */
using System;

namespace InputValidation.GeneralRules
{
    public class NotNullableTextInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Proszę wypełnij to pole.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                // A null string is not equal to string.Empty and therefore passes.
                return new Predicate<string>(x => x != string.Empty);
            }
        }
    }
}
