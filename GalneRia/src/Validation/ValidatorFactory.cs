/*
 * Resolves requested validator types from the current service locator; a resolved object that is
 * not an IValidator becomes null.
 */
using System;
using FluentValidation;
using CommonServiceLocator;

namespace GalneRia.Validation
{
    public class ValidatorFactory : ValidatorFactoryBase
    {
        public override IValidator CreateInstance(Type validatorType)
        {
            return ServiceLocator.Current.GetInstance(validatorType) as IValidator;
        }
    }
}
