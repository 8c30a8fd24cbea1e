/*
 * Lays out four caption, input and error label rows with AddRow, fills the material list and hooks
 * one Validating handler per input. Each handler checks its field through the shared
 * InputValidator, passing the field and its label by reference. The save button runs
 * ValidateChildren, which fires every handler and reports whether none cancelled. In demo mode the
 * form starts with wrong values, validates on being shown and closes itself on a timer.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using InputValidation;
using InputValidation.GeneralRules;
using InputValidation.GeneralRules.NumericInputRules;

namespace InputValidationExample
{
    /// <summary>
    /// Four fields, each checked in its Validating event; a failing field keeps the focus and its
    /// error label shows the rule's message in red. A label is cleared before each check, since
    /// InputValidator leaves it as it was when the value passes.
    /// </summary>
    public class OrderForm : Form
    {
        /// <summary>
        /// One validator for all handlers; the parameterless constructor takes its error colour
        /// from the settings.
        /// </summary>
        private readonly InputValidator _validator = new InputValidator();

        /// <summary>
        /// The inputs and error labels are not readonly because the handlers pass them by ref, and
        /// a readonly field can be passed by ref only inside the constructor body, not from a
        /// lambda.
        /// </summary>
        private TextBox _quantityTextBox = new TextBox();
        private TextBox _emailTextBox = new TextBox();
        private TextBox _nameTextBox = new TextBox();
        /// <summary>
        /// DropDownList allows no typed text, so the combo box holds either a listed item or
        /// nothing.
        /// </summary>
        private ComboBox _materialComboBox = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        private Label _quantityErrorLabel = new Label();
        private Label _emailErrorLabel = new Label();
        private Label _nameErrorLabel = new Label();
        private Label _materialErrorLabel = new Label();
        private readonly Label _statusLabel = new Label { Location = new Point(110, 180), AutoSize = true };

        public OrderForm(bool demo)
        {
            Text = "InputValidation example";
            ClientSize = new Size(560, 220);

            AddRow(0, "Ilość:", _quantityTextBox, _quantityErrorLabel);
            AddRow(1, "E-mail:", _emailTextBox, _emailErrorLabel);
            AddRow(2, "Nazwisko:", _nameTextBox, _nameErrorLabel);
            AddRow(3, "Materiał:", _materialComboBox, _materialErrorLabel);
            _materialComboBox.Items.AddRange(new object[] { "drut stalowy", "siatka", "gwoździe" });

            var saveButton = new Button { Text = "Zapisz", Location = new Point(12, 175) };
            // ValidateChildren is false when any handler set Cancel, and then the status label is
            // cleared.
            saveButton.Click += (sender, e) => _statusLabel.Text = ValidateChildren() ? "Zapisano." : string.Empty;
            Controls.Add(saveButton);
            Controls.Add(_statusLabel);
            // A failing field would otherwise keep the form from closing.
            FormClosing += (sender, e) => e.Cancel = false;

            // Both rules write to the same label, so when both fail the second message replaces
            // the first; InputValidator only ever sets Cancel to true, so a failure from the first
            // check stands.
            _quantityTextBox.Validating += (sender, e) =>
            {
                _quantityErrorLabel.Text = string.Empty;
                _validator.ValidateTextBox(ref _quantityTextBox, ref e, ref _quantityErrorLabel, new NotNullableTextInputValidatingSpecification());
                _validator.ValidateTextBox(ref _quantityTextBox, ref e, ref _quantityErrorLabel, new NumericPositiveInputValidatingSpecification());
            };
            _emailTextBox.Validating += (sender, e) =>
            {
                _emailErrorLabel.Text = string.Empty;
                _validator.ValidateTextBox(ref _emailTextBox, ref e, ref _emailErrorLabel, new EmailAddressInputValidatingSpecification());
            };
            _nameTextBox.Validating += (sender, e) =>
            {
                _nameErrorLabel.Text = string.Empty;
                _validator.ValidateTextBox(ref _nameTextBox, ref e, ref _nameErrorLabel, new NotNullableTextInputValidatingSpecification());
            };
            _materialComboBox.Validating += (sender, e) =>
            {
                _materialErrorLabel.Text = string.Empty;
                // <string> picks the selected-item overload; without it a string rule checks the text.
                _validator.ValidateComboBox<string>(ref _materialComboBox, ref e, ref _materialErrorLabel, new NotNullableComboBoxValidatingSpecification<string>());
            };

            if (demo)
            {
                _quantityTextBox.Text = "-5";
                _emailTextBox.Text = "jan.kowalski";
                // Shown fires once the form is visible, so the wrong demo values show their errors
                // at once. The WinForms timer ticks on the UI thread, and Close succeeds despite
                // the failing fields because the FormClosing handler resets Cancel.
                Shown += (sender, e) => ValidateChildren();
                var closeTimer = new Timer { Interval = 3000 };
                closeTimer.Tick += (sender, e) => Close();
                closeTimer.Start();
            }
        }

        private void AddRow(int row, string caption, Control input, Label errorLabel)
        {
            // Rows are 38 pixels apart, so row 3 starts at 15 + 3 * 38 = 129; the caption and
            // error label sit 3 pixels lower to line up with the input's text. The input spans x
            // 110 to 270, and the error label starts at 280.
            var top = 15 + row * 38;
            input.Location = new Point(110, top);
            input.Width = 160;
            errorLabel.Location = new Point(280, top + 3);
            errorLabel.AutoSize = true;
            Controls.Add(new Label { Text = caption, Location = new Point(12, top + 3), AutoSize = true });
            Controls.Add(input);
            Controls.Add(errorLabel);
        }
    }
}
