/*
 * Fails a property when another item in the supplied collection holds the same value, looking the
 * property up on T by the rule's property name and comparing string forms.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using FluentValidation.Validators;

namespace GalneRia.Validation.General
{
    public class UniqueValidator<T>: PropertyValidator where T: class
    {
        private readonly IEnumerable<T> _items;

        public UniqueValidator(IEnumerable<T> items) : base("{PropertyName} must be unique")
        {
            _items = items;
        }

        protected override bool IsValid(PropertyValidatorContext context)
        {
            T editedItem = context.InstanceToValidate as T;
            string newValue = context.PropertyValue?.ToString();
            PropertyInfo property = typeof (T).GetProperty(context.PropertyName);

            // The item under edit is skipped through Equals so it never clashes with itself.
            // Example: editing item A with value 5 passes unless some item other than A also has
            // 5.
            return _items.All(item => item.Equals(editedItem) || property.GetValue(item, null).ToString() != newValue);
        }
    }
}
