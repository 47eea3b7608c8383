using System.Globalization;
using System.Windows.Controls;

namespace RotaryTableUtility
{
    /// <summary>
    /// Validates that input can be converted to a double
    /// </summary>
    public class NumericRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // NumberStyles.Any accepts thousands separators, currency symbols and exponents in the
            // given culture; null or non-string input fails the parse and is reported as invalid.
            if (!double.TryParse(value as string, NumberStyles.Any, cultureInfo, out var _))
            {
                return new ValidationResult(false, "Please enter a valid number");
            }

            return ValidationResult.ValidResult;
        }
    }
}
