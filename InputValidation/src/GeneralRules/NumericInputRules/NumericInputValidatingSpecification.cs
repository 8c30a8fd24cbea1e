/*
 * Accepts an empty string or any text that decimal.TryParse can read under the current culture.
 * The empty case lets an optional field stay blank, and a separate rule enforces a required field.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public class NumericInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Podana wartość musi być liczbą.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsNumeric( x ));
            }
        }

        private static bool IsNumeric(string input)
        {
            // Only parse success counts, so whether "2,5" or "2.5" passes depends on the culture's
            // decimal separator.
            var result = 0m;

            return decimal.TryParse(input, out result);
        }
    }
}
