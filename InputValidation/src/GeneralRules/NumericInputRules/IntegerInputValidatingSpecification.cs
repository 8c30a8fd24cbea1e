/*
 * Accepts an empty string or text that int.TryParse reads under the current culture. Blank fields
 * pass, and whole numbers outside the Int32 range fail.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public class IntegerInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Podana wartość musi być liczbą całkowitą.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsInteger(x));
            }
        }

        private static bool IsInteger(string input)
        {
            // The parsed value is discarded and only TryParse's success counts. For example, "12"
            // passes, while "1.5" and "3000000000" fail.
            var result = 0;

            return int.TryParse(input, out result);
        }
    }
}
