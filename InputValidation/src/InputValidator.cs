/*
 * Applies ISpecification rules to Windows Forms controls in their Validating handlers. Each method
 * checks one value from the control. On failure it cancels the event, selects the control's text
 * and shows the rule's message in a label painted with the invalid colour. The colour comes from
 * the application settings or from the constructor. When the value passes, the label is left
 * unchanged.
 */
using System.ComponentModel;
using InputValidation.Properties;
using System;
using System.Windows.Forms;

namespace InputValidation
{
    public class InputValidator
    {
        private System.Drawing.Color _invalidControlForeColor;

        public InputValidator()
        {
            _invalidControlForeColor = Settings.Default.DefaultInvalidControlForeColor;
        }

        public InputValidator(System.Drawing.Color invalidControlForeColor)
        {
            _invalidControlForeColor = invalidControlForeColor;
        }

        /// <summary>
        /// The text is trimmed before checking, so surrounding spaces neither break a format rule
        /// nor satisfy the not-empty rule.
        /// </summary>
        public void ValidateTextBox(ref TextBox inputTextBox, ref CancelEventArgs e, ref Label errorLabel, ISpecification<string> specification)
        {
            var errorMessage = string.Empty;

            if (!specification.IsSatisfiedBy(inputTextBox.Text.Trim(), ref errorMessage))
            {
                // Cancelling the Validating event keeps focus on the control until the input
                // passes.
                e.Cancel = true;
                inputTextBox.SelectAll();
                errorLabel.Text = errorMessage;
                errorLabel.ForeColor = _invalidControlForeColor;
            }
        }

        /// <summary>
        /// Checks SelectedItem, not the typed text. The cast to T throws if the item has another
        /// type, and a null item throws when T is a value type.
        /// </summary>
        public void ValidateComboBox<T>(ref ComboBox inputComboBox, ref CancelEventArgs e, ref Label errorLabel, ISpecification<T> inputSpecification)
        {
            var errorMessage = string.Empty;

            if (!inputSpecification.IsSatisfiedBy((T)inputComboBox.SelectedItem, ref errorMessage))
            {
                e.Cancel = true;
                inputComboBox.SelectAll();
                errorLabel.Text = errorMessage;
                errorLabel.ForeColor = _invalidControlForeColor;
            }
        }
        
        /// <summary>
        /// Overload resolution prefers this method to ValidateComboBox&lt;T&gt; when the rule is an
        /// ISpecification&lt;string&gt;. String rules therefore check the trimmed Text, which also
        /// covers typed entries that are not in the list.
        /// </summary>
        public void ValidateComboBox(ref ComboBox inputComboBox, ref CancelEventArgs e, ref Label errorLabel, ISpecification<string> inputSpecification)
        {
            var errorMessage = string.Empty;

            if (!inputSpecification.IsSatisfiedBy(inputComboBox.Text.Trim(), ref errorMessage))
            {
                e.Cancel = true;
                inputComboBox.SelectAll();
                errorLabel.Text = errorMessage;
                errorLabel.ForeColor = _invalidControlForeColor;
            }
        }
    }
}
