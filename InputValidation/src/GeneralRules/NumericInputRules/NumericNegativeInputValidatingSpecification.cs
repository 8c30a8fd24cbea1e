/*
 * Accepts an empty string or text that parses as a decimal strictly below zero. Non-numeric text
 * and zero both fail.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public class NumericNegativeInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Podana liczba nie może być większa od zera.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsNumericNegative(x));
            }
        }

        private static bool IsNumericNegative(string input)
        {
            var result = 0m;

            // Parsing and the sign test must both hold. "-0.5" passes. "0" fails because it is not
            // below zero, and "abc" fails at the parse, so the sign test never runs.
            return decimal.TryParse(input, out result) && result < 0;
        }
    }
}
