/*
 * Accepts an empty string or text that parses as a decimal of zero or more. Negative or
 * non-numeric text fails.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public class NumericNotNegativeInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Podana liczba nie może być ujemna.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsNumericNotNegative(x));
            }
        }

        private static bool IsNumericNotNegative(string input)
        {
            var result = 0m;

            // The comparison is inclusive: "0" passes, "-0.01" fails, and unparsable text fails
            // before the comparison runs.
            return decimal.TryParse(input, out result) && result >= 0;
        }
    }
}
