/*
 * Abstract base for rules that accept text only when it parses as a decimal strictly greater than
 * a bound fixed at construction. Subclasses supply ErrorMessage.
 */
using System;

namespace InputValidation.GeneralRules.NumericInputRules
{
    public abstract class NumericValueHigherThanValidatingSpecificationBase : SpecificationBase<string>
    {
        private decimal _lowerValue;

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                // Unlike the other numeric rules, empty text fails here. The && lets decimal.Parse
                // run only on text TryParse already accepted. With a bound of 10, "10" fails and
                // "10.01" passes.
                return new Predicate<string>(x => IsNumeric(x) && decimal.Parse(x) > _lowerValue);
            }
        }

        public NumericValueHigherThanValidatingSpecificationBase(decimal lowerValue)
        {
            _lowerValue = lowerValue;
        }

        private static bool IsNumeric(string input)
        {
            var result = 0m;

            return decimal.TryParse(input, out result);
        }
    }
}
