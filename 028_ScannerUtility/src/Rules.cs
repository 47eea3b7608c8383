/*
 * Two WPF validation rules: one accepts any number that parses in the given culture, the other
 * accepts only whole numbers of one or more.
 */
using System.Windows.Controls;

namespace ScannerUtility;

public class NumericRule : ValidationRule
{
    public override ValidationResult Validate(object value, System.Globalization.CultureInfo cultureInfo)
    {
        double result;
        // NumberStyles.Any accepts signs, group separators, exponents and currency symbols; a
        // value that is not a string becomes null here and fails.
        if (!double.TryParse(value as string, System.Globalization.NumberStyles.Any, cultureInfo, out result))
        {
            return new ValidationResult(false, "Please enter a valid number");
        }

        return ValidationResult.ValidResult;
    }
}

public class PositiveIntegerRule : ValidationRule
{
    public override ValidationResult Validate(object value, System.Globalization.CultureInfo cultureInfo)
    {
        if (!int.TryParse(value as string, System.Globalization.NumberStyles.Any, cultureInfo, out int result))
        {
            return new ValidationResult(false, "Please enter a valid number");
        }
        // Zero and negative values parse but are rejected with the same message, so both 0 and -3
        // fail.
        if (result < 1)
        {
            return new ValidationResult(false, "Please enter a valid number");
        }

        return ValidationResult.ValidResult;
    }
}
