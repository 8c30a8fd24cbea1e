/*
 * Checks one chemical-composition entry of a melt: an element must be chosen and pass
 * PierwiastekValidator, an amount must be given, so a default such as zero fails, and the owning
 * melt must be set.
 */
using FluentValidation;
using GalneRia.Entities.OEM;

namespace GalneRia.Validation.OEM
{
    public class MeltChemicalCompositionValidator : AbstractValidator<MeltChemicalComposition>
    {
        public MeltChemicalCompositionValidator()
        {
            RuleFor(x => x.Element).NotNull().WithMessage("Proszę wybierz pierwiastek.").SetValidator(new PierwiastekValidator());
            RuleFor(x => x.ElementAmount).NotEmpty().WithMessage("Proszę, podaj ilość pierwiastka.");
            RuleFor(x => x.Melt).NotNull().WithMessage("Proszę, określ wytop.");
        }
    }
}
