/*
 * Accepts a string as an email address when it is empty or when System.Net.Mail.MailAddress can be
 * built from it. Otherwise SpecificationBase returns the Polish error message.
 */
using System;
using System.Net.Mail;

namespace InputValidation.GeneralRules
{
    public class EmailAddressInputValidatingSpecification : SpecificationBase<string>
    {
        public override string ErrorMessage
        {
            get
            {
                return "Błędny format adresu email.";
            }
        }

        public override Predicate<string> ValidationPredicate
        {
            get
            {
                return new Predicate<string>(x => x == string.Empty || IsEmailFormatCorrect(x));
            }
        }

        private static bool IsEmailFormatCorrect(string email)
        {
            try
            {
                // Only whether the constructor succeeds matters. Any exception, including the one
                // for a null argument, becomes false.
                new MailAddress(email);

                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
