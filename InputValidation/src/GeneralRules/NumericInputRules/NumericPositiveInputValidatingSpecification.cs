/*
 * Accepts an empty string or text that parses as a decimal strictly above zero. Zero, negative and
 * non-numeric text fail.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public class NumericPositiveInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Podana liczba musi być większa od zera.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsNumericPositive(x));
            }
        }

        private static bool IsNumericPositive(string input)
        {
            var result = 0m;

            // The comparison is strict: "0.01" passes, while "0" and "-1" fail. Unparsable text
            // fails before the comparison runs.
            return decimal.TryParse(input, out result) && result > 0;
        }
    }
}
