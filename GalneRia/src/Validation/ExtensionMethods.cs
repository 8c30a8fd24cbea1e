/*
 * Adds IsUnique to FluentValidation rule builders by attaching a UniqueValidator over the given
 * items; code in namespaces under GalneRia.Validation finds it without a using directive.
 */
using System.Collections.Generic;
using FluentValidation;
using GalneRia.Validation.General;

namespace GalneRia.Validation
{
    public static class ExtensionMethods
    {
        public static IRuleBuilderOptions<TItem, TProperty> IsUnique<TItem, TProperty>(this IRuleBuilder<TItem, TProperty> ruleBuilder, IEnumerable<TItem> items) where TItem : class
        {
            return ruleBuilder.SetValidator(new UniqueValidator<TItem>(items));
        }
    }
}
