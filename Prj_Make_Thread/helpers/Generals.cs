/*
 * Builds a writable copy of the invariant culture with '.' fixed as the decimal separator; the
 * copy is needed because InvariantCulture itself is read-only.
 */
namespace Prj_Make_Thread.helpers
{
    public static class Generals
    {
        public static System.Globalization.CultureInfo SeparatorDecimals()
        {
            System.Globalization.CultureInfo culture = (System.Globalization.CultureInfo)System.Globalization.CultureInfo.InvariantCulture.Clone();
            culture.NumberFormat.NumberDecimalSeparator = ".";
            return culture;
        }

    }
}
