// Stand-in for the Infragistics Silverlight editors (Infragistics.Controls.Editors) the client uses:
// a numeric text input with a mask-free value, and a numeric editor built on it.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Infragistics.Controls.Editors
{
    public class XamNumericInput : TextBox
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(object), typeof(XamNumericInput),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((XamNumericInput)d).ShowValue()));

        public XamNumericInput()
        {
            ValueTypeName = "Double";
            LostFocus += (s, e) => CommitText();
        }

        public object Value
        {
            get { return GetValue(ValueProperty); }
            set { SetValue(ValueProperty, value); }
        }
        public string Mask { get; set; }
        public string NullText { get; set; }
        public string ValueTypeName { get; set; }
        public Type ValueType { get { return Type.GetType("System." + ValueTypeName) ?? typeof(double); } }

        private void ShowValue() { Text = Value == null ? NullText : Convert.ToString(Value, CultureInfo.CurrentCulture); }

        /// <summary>Parses the typed text to ValueType; text that does not parse leaves Value as it was.</summary>
        private void CommitText()
        {
            if (string.IsNullOrEmpty(Text)) { Value = null; return; }
            double d;
            if (double.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, out d))
                Value = Convert.ChangeType(d, ValueType, CultureInfo.CurrentCulture);
            else ShowValue();
        }

        protected override void OnKeyDown(KeyEventArgs e) { ProcessKeyDown(e); }

        /// <summary>Up/Down spin the value by one; Enter commits the text.</summary>
        protected virtual void ProcessKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Enter) { CommitText(); return; }
            if (e.Key == Key.Up || e.Key == Key.Down)
            {
                CommitText();
                double d = Value == null ? 0 : Convert.ToDouble(Value, CultureInfo.CurrentCulture);
                d += e.Key == Key.Up ? 1 : -1;
                Value = Convert.ChangeType(d, ValueType, CultureInfo.CurrentCulture);
                e.Handled = true;
                return;
            }
            base.OnKeyDown(e);
        }
    }

    public class XamNumericEditor : XamNumericInput { }
}
