/*
 * Drives InputValidator on real WinForms controls placed on a shown form. Each test sets a
 * control's text or selection, calls a Validate method with a fresh CancelEventArgs and the label
 * by ref, then checks Cancel and the label. On failure the event is cancelled, the label shows the
 * rule's ErrorMessage in the invalid colour and the control's text is selected; on success the
 * label keeps its earlier text and colour. QuantityAboveTenSpecification shows a rule derived from
 * the numeric base with a threshold of 10.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using InputValidation;
using InputValidation.GeneralRules;
using InputValidation.GeneralRules.NumericInputRules;
using Xunit;

namespace CsTests.InputValidation
{
    /// <summary>
    /// A rule as a calling program derives it from NumericValueHigherThanValidatingSpecificationBase.
    /// </summary>
    public class QuantityAboveTenSpecification : NumericValueHigherThanValidatingSpecificationBase
    {
        /// <summary>
        /// The threshold is strict: 10 fails, 10.5 passes, and empty text fails too.
        /// </summary>
        public QuantityAboveTenSpecification() : base(10m)
        {
        }

        public override string ErrorMessage
        {
            get
            {
                return "Podana ilość musi być większa od 10.";
            }
        }
    }

    /// <summary>
    /// Real controls on a shown form (under Xvfb), validated as a form's Validating handler does.
    /// Numbers are parsed in the current culture, so {0} in a value stands for its decimal separator.
    /// </summary>
    public class InputValidatorTests : IDisposable
    {
        /// <summary>
        /// The failure colour expected from the parameterless InputValidator.
        /// </summary>
        private static readonly Color SettingsColor = Color.FromArgb(221, 25, 29);

        private readonly Form _form = new Form();
        /// <summary>
        /// These fields are not readonly because they are passed by ref, which a readonly field
        /// outside a constructor does not allow.
        /// </summary>
        private TextBox _textBox = new TextBox();
        private ComboBox _comboBox = new ComboBox();
        /// <summary>
        /// Text and colour start as "before" and black, so a passing validation can be seen to
        /// leave the label untouched.
        /// </summary>
        private Label _label = new Label { Text = "before", ForeColor = Color.Black };

        public InputValidatorTests()
        {
            _form.Controls.AddRange(new Control[] { _textBox, _comboBox, _label });
            // Showing the form creates the controls the validator works on.
            _form.Show();
        }

        public void Dispose()
        {
            _form.Dispose();
        }

        /// <summary>
        /// Each case is a rule, an input in which {0} becomes the decimal separator, and whether it
        /// passes. Spaces only fail the not-null rule; an e-mail with surrounding spaces and an
        /// empty e-mail both pass; 2147483648, one above int.MaxValue, fails the integer rule; 0
        /// fails positive and negative but passes not-negative and not-positive.
        /// </summary>
        public static TheoryData<ISpecification<string>, string, bool> TextCases = new TheoryData<ISpecification<string>, string, bool>
        {
            { new NotNullableTextInputValidatingSpecification(), "Jan", true },
            { new NotNullableTextInputValidatingSpecification(), "   ", false },
            { new EmailAddressInputValidatingSpecification(), " jan@druty.pl ", true },
            { new EmailAddressInputValidatingSpecification(), "", true },
            { new EmailAddressInputValidatingSpecification(), "jan.druty.pl", false },
            { new IntegerInputValidatingSpecification(), "-42", true },
            { new IntegerInputValidatingSpecification(), "3{0}5", false },
            { new IntegerInputValidatingSpecification(), "2147483648", false },
            { new NumericInputValidatingSpecification(), "3{0}5", true },
            { new NumericInputValidatingSpecification(), "abc", false },
            { new NumericPositiveInputValidatingSpecification(), "0{0}5", true },
            { new NumericPositiveInputValidatingSpecification(), "0", false },
            { new NumericNegativeInputValidatingSpecification(), "-0{0}5", true },
            { new NumericNegativeInputValidatingSpecification(), "0", false },
            { new NumericNotNegativeInputValidatingSpecification(), "0", true },
            { new NumericNotNegativeInputValidatingSpecification(), "-1", false },
            { new NumericNotPositiveInputValidatingSpecification(), "0", true },
            { new NumericNotPositiveInputValidatingSpecification(), "1", false },
            { new QuantityAboveTenSpecification(), "10{0}5", true },
            { new QuantityAboveTenSpecification(), "10", false },
            { new QuantityAboveTenSpecification(), "", false },
        };

        [Theory]
        [MemberData(nameof(TextCases))]
        public void ValidateTextBox_CancelsSelectsAndShowsMessage_OnlyOnFailure(ISpecification<string> rule, string input, bool passes)
        {
            // Inputs without {0} come out of Format unchanged.
            _textBox.Text = string.Format(input, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator);
            var e = new CancelEventArgs();

            new InputValidator().ValidateTextBox(ref _textBox, ref e, ref _label, rule);

            Assert.Equal(!passes, e.Cancel);
            if (passes)
            {
                Assert.Equal("before", _label.Text);
                Assert.Equal(Color.Black.ToArgb(), _label.ForeColor.ToArgb());
            }
            else
            {
                // Reads ErrorMessage through SpecificationBase<string>, so every rule in TextCases
                // must derive from it.
                Assert.Equal(((SpecificationBase<string>)rule).ErrorMessage, _label.Text);
                // Colours are compared as ARGB values, since Color equality also compares names.
                Assert.Equal(SettingsColor.ToArgb(), _label.ForeColor.ToArgb());
                // The whole text is selected on failure.
                Assert.Equal(_textBox.Text.Length, _textBox.SelectionLength);
            }
        }

        // Version items: with string items and no explicit <string> the call binds to the typed-text overload.
        [Fact]
        public void ValidateComboBox_OfT_FailsWithNothingSelected_PassesWithSelection()
        {
            // A DropDownList with no item chosen leaves the selection empty for the first call.
            _comboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            _comboBox.Items.AddRange(new object[] { new Version(1, 0), new Version(2, 0) });
            var rule = new NotNullableComboBoxValidatingSpecification<Version>();
            var e = new CancelEventArgs();

            new InputValidator().ValidateComboBox(ref _comboBox, ref e, ref _label, rule);

            Assert.True(e.Cancel);
            Assert.Equal(rule.ErrorMessage, _label.Text);

            _comboBox.SelectedIndex = 1;
            // The first call wrote the message, so the label is reset to show that the passing
            // call leaves it alone.
            _label.Text = "before";
            e = new CancelEventArgs();
            new InputValidator().ValidateComboBox(ref _comboBox, ref e, ref _label, rule);

            Assert.False(e.Cancel);
            Assert.Equal("before", _label.Text);
        }

        [Theory]
        [InlineData(" 12 ", true)]
        [InlineData("dwanaście", false)]
        public void ValidateComboBox_ChecksTypedText(string typed, bool passes)
        {
            // A string item makes the call bind to the typed-text overload, which checks Text.
            _comboBox.Items.Add("5");
            _comboBox.Text = typed;
            var e = new CancelEventArgs();

            new InputValidator().ValidateComboBox(ref _comboBox, ref e, ref _label, new NumericPositiveInputValidatingSpecification());

            Assert.Equal(!passes, e.Cancel);
            // " 12 " with surrounding spaces is accepted; a word fails with the positive-number
            // message and the typed text selected.
            Assert.Equal(passes ? "before" : "Podana liczba musi być większa od zera.", _label.Text);
            if (!passes) Assert.Equal(typed.Length, _comboBox.SelectionLength);
        }

        [Fact]
        public void InvalidColour_IsTheOneGivenToTheConstructor()
        {
            _textBox.Text = "";
            var e = new CancelEventArgs();

            // An empty text fails the not-null rule, so the label takes the colour given to this
            // constructor instead of the default.
            new InputValidator(Color.Blue).ValidateTextBox(ref _textBox, ref e, ref _label, new NotNullableTextInputValidatingSpecification());

            Assert.Equal(Color.Blue.ToArgb(), _label.ForeColor.ToArgb());
        }
    }
}
