/*
 * Adds IsUnique to FluentValidation rule builders, attaching a UniqueValidator that rejects a
 * value already held by another of the given items.
 */
using System.Collections.Generic;
using FluentValidation;

namespace GalneRia.Validation.General
{
    public static class ExtensionMethods
    {
        public static IRuleBuilderOptions<TItem, TProperty> IsUnique<TItem, TProperty>(this IRuleBuilder<TItem, TProperty> ruleBuilder, IEnumerable<TItem> items) where TItem : class
        {
            return ruleBuilder.SetValidator(new UniqueValidator<TItem>(items));
        }
    }
}
