/*
 * Checks a melt against the given melts: its Id must be non-empty and unique among them, its
 * composition list non-empty with each entry checked separately, and its grade set.
 */
using System.Collections.Generic;
using FluentValidation;
using GalneRia.Entities.OEM;

namespace GalneRia.Validation.OEM
{
    public class MeltValidator : AbstractValidator<Melt>
    {
        public MeltValidator(IEnumerable<Melt> melts)
        {
            // Each WithMessage applies to the rule just before it, so the empty and duplicate
            // cases report different texts.
            RuleFor(x => x.Id).NotEmpty().WithMessage("Proszę, podaj numer wytopu.").IsUnique(melts).WithMessage("Istnieje już wytop o takim numerze.");
            RuleFor(x => x.ChemicalComposition).NotEmpty().WithMessage("Proszę, określ skład chemiczny wytopu.");
            RuleForEach(x => x.ChemicalComposition).SetValidator(new MeltChemicalCompositionValidator());
            RuleFor(x => x.MaterialGrade).NotNull().WithMessage("Proszę, określ gatunek wytopu.");
        }
    }
}
