/*
 * Requires an element to have a non-empty Nazwa, reporting a message otherwise.
 */
using FluentValidation;
using GalneRia.Entities.OEM;

namespace GalneRia.Validation.OEM
{
    public class PierwiastekValidator : AbstractValidator<Pierwiastek>
    {
        public PierwiastekValidator()
        {
            RuleFor(x => x.Nazwa).NotEmpty().WithMessage("Proszę, podaj nazwę pierwiastka.");
        }
    }
}
