using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Security.Cryptography;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations
{
    /// <summary>
    /// Needs at least 8 characters and at least three of the four classes: upper case, lower case,
    /// digit and other. When validating with a ValidationContext the failure reason is added to
    /// the result of that call; IsValid(object) also stores it in an instance field that
    /// FormatErrorMessage adds.
    /// </summary>
    public class PasswordAttribute : ValidationAttribute
    {
        private const int MinimumLength = 8;
        private const int UpperCaseLength = 1;
        private const int LowerCaseLength = 1;
        private const int NonAlphaLength = 1;
        private const int NumericLength = 1;

        private string _message;

        public PasswordAttribute()
        {
            _message = string.Empty;
        }

        public override string FormatErrorMessage(string name)
        {
            return base.FormatErrorMessage(name) + _message;
        }

        public override bool IsValid(object value)
        {
            string message;
            bool valid = IsValid(value, out message);
            _message = message;
            return valid;
        }

        protected override ValidationResult IsValid(object value, ValidationContext validationContext)
        {
            string message;
            if (IsValid(value, out message))
            {
                return ValidationResult.Success;
            }

            string[] memberNames = validationContext.MemberName != null ? new[] { validationContext.MemberName } : null;
            return new ValidationResult(base.FormatErrorMessage(validationContext.DisplayName) + message, memberNames);
        }

        private bool IsValid(object value, out string message)
        {
            message = string.Empty;
            string password = value as string;
            if (password == null)
            {
                return false;
            }
            
            // Must be >= minimum length
            if (password.Length < 8)
            {
                message = " (Not enough chars.)";
                return false;
            }

            int count = 0;

            if (UpperCaseCount(password) >= 1)
                count++;

            if (LowerCaseCount(password) >= 1)
                count++;

            if (NumericCount(password) >= 1)
                count++;

            if (NonAlphaCount(password) >= 1)
                count++;

            // For example, "abcdefg1" has only lower case and a digit, which makes 2 classes, so
            // it fails. "abcdefG1" has 3 classes and passes.
            if (count < 3)
            {
                message = " (Not enough different chars. The password must contain characters from at least 3 from the following character types: An upper case letter, a lower letter, digit or special characters)";
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns a indication whether the specified password is not shorter then the minimum valid length.
        /// </summary>
        /// <param name="password">The password to be checked.</param>
        /// <returns>True, if the password is not shorter then the minimum valid length. Otherwise false.</returns>
        public static bool HasMinimumLength(string password)
        {
            if (password.Length < MinimumLength)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns the number of needed character types that are missing inside the password.
        /// </summary>
        /// <param name="password">The password to be checked for missing character types.</param>
        /// <returns>The number of character types that are missing inside the password. (e.g. 3 if only lower casel letters are found.</returns>
        public static int GetNumOfCharCategories(string password)
        {
            int count = 0;

            if (UpperCaseCount(password) < 1)
                count++;

            if (LowerCaseCount(password) < 1)
                count++;

            if (NumericCount(password) < 1)
                count++;

            if (NonAlphaCount(password) < 1)
                count++;

            return count;
        }

        private static int UpperCaseCount(string password)
        {
            int count = 0;

            for (int i = 0; i < password.Length; i++)
            {
                if (char.IsUpper(password[i]))
                {
                    count++;
                }
            }

            return count;
        }

        private static int LowerCaseCount(string password)
        {
            int count = 0;

            for (int i = 0; i < password.Length; i++)
            {
                if (char.IsLower(password[i]))
                {
                    count++;
                }
            }

            return count;
        }

        private static int NumericCount(string password)
        {
            int count = 0;

            for (int i = 0; i < password.Length; i++)
            {
                if (char.IsDigit(password[i]))
                {
                    count++;
                }
            }

            return count;
        }

        /// <summary>
        /// Anything that is not a digit or a cased letter counts, including spaces and letters
        /// without case.
        /// </summary>
        private static int NonAlphaCount(string password)
        {
            int count = 0;

            for (int i = 0; i < password.Length; i++)
            {
                if (!char.IsDigit(password[i]) && !(char.IsLower(password[i]) || char.IsUpper(password[i])))
                {
                    count++;
                }
            }

            return count;
        }
    }
}
