/*
 * Validation rule for WPF bindings: the text must parse as a double in the supplied culture and be
 * strictly greater than zero.
 */
using System.Globalization;
using System.Windows.Controls;

namespace RotaryTableUtility
{
    /// <summary>
    /// Validates that input can be converted to a positive double
    /// </summary>
    public class PositiveNumericRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // NumberStyles.Any also accepts exponents and thousands separators, so "1e3" passes as
            // 1000. A value that is not a string becomes null and fails to parse.
            if (double.TryParse(value as string, NumberStyles.Any, cultureInfo, out var amount))
            {
                // Zero is rejected because "0" parses but is not above zero.
                if (amount <= 0)
                {
                    return new ValidationResult(false, "Please enter a valid positive number");
                }
            }
            else
            {
                return new ValidationResult(false, "Please enter a valid number");
            }

            return ValidationResult.ValidResult;
        }
    }
}
