using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Used to convert a color.
    /// </summary>
    public class ContextualTabBackColorConverter : IValueConverter
    {
        /// <summary>
        /// Convert
        /// </summary>
        /// <param name="value">Value of the color.</param>
        /// <param name="targetType">Type object.</param>
        /// <param name="parameter">The parameters.</param>
        /// <param name="culture">CultureInfo.</param>
        /// <returns>Returns a solid brush of the color.</returns>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Expects a Color. A null value or any other type makes the unboxing cast throw
            // InvalidCastException or NullReferenceException.
            Color c = (Color)value;
            return new SolidColorBrush(c);
        }

        /// <summary>
        /// Convert back.
        /// </summary>
        /// <param name="value">Color value.</param>
        /// <param name="targetType">The type of target object.</param>
        /// <param name="parameter">The parameter.</param>
        /// <param name="culture">The culture.</param>
        /// <returns>Returns the value unchanged.</returns>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Returns the value as given, so binding back hands the brush, not a Color, to the
            // source.
            return value;
        }
    }
}
