/*
 * Melt validation goes through a locator set as the ServiceLocator provider in each test's
 * constructor; it hands out MeltValidator over this instance's _knownMelts list, so melts a test
 * adds before calling Validate are the ones a number must be unique among. CompleteMelt builds a
 * melt that passes every rule; each failure case breaks one thing and expects exactly one message.
 * Further tests cover IsUnique on a numeric property, the per-property indexer, and the event
 * order of a property setter.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using CommonServiceLocator;
using FluentValidation;
using GalneRia.Entities.OEM;
using GalneRia.Validation;
using GalneRia.Validation.OEM;
using Xunit;

namespace CsTests.GalneRia
{
    /// <summary>
    /// EntityBase.Validate and its IDataErrorInfo indexer, which find the melt's validator through
    /// ValidatorFactory and the service locator the calling program sets; MeltValidator's rules;
    /// ObservableObject.Set seen through Melt.
    /// </summary>
    public class ValidationTests
    {
        /// <summary>
        /// The calling program's part, as a test would play it: a small locator that hands out
        /// MeltValidator over the melts it was given.
        /// </summary>
        private sealed class MeltLocator : ServiceLocatorImplBase
        {
            /// <summary>
            /// Holds the list passed in, so melts a test adds after the provider is set are still
            /// seen.
            /// </summary>
            private readonly IEnumerable<Melt> _melts;

            public MeltLocator(IEnumerable<Melt> melts)
            {
                _melts = melts;
            }

            protected override object DoGetInstance(Type serviceType, string key)
            {
                // Only IValidator<Melt> resolves, to a new MeltValidator per request; any other
                // type gets null.
                return serviceType == typeof(IValidator<Melt>) ? new MeltValidator(_melts) : null;
            }

            protected override IEnumerable<object> DoGetAllInstances(Type serviceType)
            {
                return Enumerable.Empty<object>();
            }
        }

        // The melts that a number must be unique among; each test fills its own list.
        private readonly List<Melt> _knownMelts = new List<Melt>();

        public ValidationTests()
        {
            // The locator provider is static and global, so each test sets it again, pointing at
            // its own list.
            ServiceLocator.SetLocatorProvider(() => new MeltLocator(_knownMelts));
        }

        private static Melt CompleteMelt(string number)
        {
            // Id carries the melt number; one composition entry with element C, amount "0.12" and
            // a link back to the melt satisfies the composition rules.
            var melt = new Melt { Id = number, MaterialGrade = new Gatunek() };
            melt.ChemicalComposition.Add(new MeltChemicalComposition
            {
                Element = new Pierwiastek { Nazwa = "C" }, ElementAmount = "0.12", Melt = melt
            });
            return melt;
        }

        [Fact]
        public void Validate_CompleteMelt_IsValid()
        {
            var melt = CompleteMelt("V-1");
            // The melt itself is in the list, and the result is still valid, so its own entry does
            // not count as a clash.
            _knownMelts.Add(melt);
            _knownMelts.Add(CompleteMelt("V-2"));

            Assert.True(melt.Validate().IsValid);
        }

        [Theory]
        [InlineData("no number", "Proszę, podaj numer wytopu.")]
        [InlineData("number taken", "Istnieje już wytop o takim numerze.")]
        [InlineData("no composition", "Proszę, określ skład chemiczny wytopu.")]
        [InlineData("entry without element", "Proszę wybierz pierwiastek.")]
        [InlineData("element without name", "Proszę, podaj nazwę pierwiastka.")]
        [InlineData("entry without amount", "Proszę, podaj ilość pierwiastka.")]
        [InlineData("entry without melt", "Proszę, określ wytop.")]
        [InlineData("no grade", "Proszę, określ gatunek wytopu.")]
        public void Validate_ReportsEachBrokenRule(string fault, string message)
        {
            var melt = CompleteMelt("V-10");
            var entry = melt.ChemicalComposition[0];
            // Each case breaks one rule; "number taken" leaves the melt complete and instead puts
            // a second V-10 in the list below.
            switch (fault)
            {
                case "no number": melt.Id = null; break;
                case "no composition": melt.ChemicalComposition.Clear(); break;
                case "entry without element": entry.Element = null; break;
                // An empty name, not null, is enough to break the rule.
                case "element without name": entry.Element.Nazwa = ""; break;
                case "entry without amount": entry.ElementAmount = null; break;
                case "entry without melt": entry.Melt = null; break;
                case "no grade": melt.MaterialGrade = null; break;
            }
            // Other cases add V-11, so the list is not empty yet holds no clash.
            _knownMelts.Add(CompleteMelt(fault == "number taken" ? "V-10" : "V-11"));

            // Comparing the whole message sequence shows that exactly this one rule failed.
            Assert.Equal(new[] { message }, melt.Validate().Errors.Select(e => e.ErrorMessage));
        }

        private sealed class StaffNumberValidator : AbstractValidator<Pracownik>
        {
            public StaffNumberValidator(IEnumerable<Pracownik> staff)
            {
                // IsUnique applied to an int property.
                RuleFor(x => x.Numer).IsUnique(staff);
            }
        }

        [Fact]
        public void IsUnique_ComparesANumberThroughToString()
        {
            var first = new Pracownik { Numer = 12 };
            var second = new Pracownik { Numer = 12 };
            var staff = new[] { first, new Pracownik { Numer = 13 } };

            // first is itself in staff and passes; second is a different object with the same 12
            // and fails.
            Assert.True(new StaffNumberValidator(staff).Validate(first).IsValid);
            Assert.False(new StaffNumberValidator(staff).Validate(second).IsValid);
        }

        [Fact]
        public void Indexer_GivesTheMessagesOfOneProperty()
        {
            // Used through IDataErrorInfo: the indexer gives the messages of one property, and an
            // empty string when that property has none.
            IDataErrorInfo melt = CompleteMelt("V-20");
            ((Melt)melt).MaterialGrade = null;

            Assert.Equal("Proszę, określ gatunek wytopu.", melt["MaterialGrade"]);
            Assert.Equal(string.Empty, melt["Id"]);
        }

        [Fact]
        public void Set_RaisesChangingThenAssignsThenChanged_AndNothingWhenEqual()
        {
            // Note is set in the initializer before the handlers attach, so that assignment is not
            // recorded.
            var melt = new Melt { Note = "old" };
            var seen = new List<string>();
            // Each handler records Note as it stands at that moment: "old" while changing and
            // "new" once changed shows the assignment falls between the two events.
            melt.PropertyChanging += (s, e) => seen.Add("changing " + e.PropertyName + " " + melt.Note);
            melt.PropertyChanged += (s, e) => seen.Add("changed " + e.PropertyName + " " + melt.Note);

            melt.Note = "new";
            // Assigning the same value again adds nothing to seen.
            melt.Note = "new";

            Assert.Equal(new[] { "changing Note old", "changed Note new" }, seen);
        }
    }
}
