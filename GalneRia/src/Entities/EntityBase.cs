/*
 * Base for entities that validate themselves with FluentValidation and report the results through
 * IDataErrorInfo. The validator is fetched lazily from ValidatorFactory, once per instance, using
 * the runtime type, so subclasses get their own rules. Each indexer read runs the full validation
 * and keeps only the messages for the requested property.
 */
using System;
using System.ComponentModel;
using System.Linq;
using FluentValidation;
using FluentValidation.Results;
using GalneRia.Entities.Interfaces;
using GalneRia.Validation;

namespace GalneRia.Entities
{
    public abstract class EntityBase : ObservableObject, IDataErrorInfo
    {
        private IValidator _validator;
        private IValidator Validator
        {
            get
            {
                if (_validator == null)
                {
                    var factory = new ValidatorFactory();
                    _validator = factory.GetValidator(this.GetType().UnderlyingSystemType);
                }
                return _validator;
            }

            set { _validator = value; }
        }

        public virtual ValidationResult Validate()
        {
            return Validator.Validate(new ValidationContext<object>(this));
        }

        public virtual string Error
        {
            get
            {
                return string.Empty;
            }
        }

        public virtual string this[string propertyName]
        {
            get
            {
                var result = Validate();
                var errors =
                    result.Errors.Where(error => error.PropertyName == propertyName)
                        .Select(error => error.ErrorMessage);

                // Several messages for one property are joined with newlines. A property with no
                // errors yields an empty string.
                return String.Join(Environment.NewLine, errors);
            }
        }
    }
}
