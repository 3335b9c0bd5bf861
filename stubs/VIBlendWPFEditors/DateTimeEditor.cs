// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
using System;
using System.Globalization;
using System.Windows;

namespace VIBlend.WPF.Controls
{
    /// <summary>
    /// Shows Value in Culture with FormatString, a .NET date format; typed text is read in Culture.
    /// Minimum and Maximum are kept for the callers to check.
    /// </summary>
    public class DateTimeEditor : InputBase
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(DateTime), typeof(DateTimeEditor),
            new FrameworkPropertyMetadata(default(DateTime), FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((DateTimeEditor)d).OnValueChanged()));

        string formatString = "d";
        CultureInfo culture = CultureInfo.CurrentCulture;

        public DateTimeEditor()
        {
            Value = DateTime.Now;
        }

        public event EventHandler ValueChanged;

        public DateTime Value
        {
            get { return (DateTime)GetValue(ValueProperty); }
            set { SetCurrentValue(ValueProperty, value); }
        }

        public DateTime Minimum { get; set; } = DateTime.MinValue;

        public DateTime Maximum { get; set; } = DateTime.MaxValue;

        public string FormatString
        {
            get { return formatString; }
            set { formatString = value; Render(); }
        }

        public CultureInfo Culture
        {
            get { return culture; }
            set { culture = value; Render(); }
        }

        void OnValueChanged()
        {
            Render();
            ValueChanged?.Invoke(this, EventArgs.Empty);
            OnPropertyChanged("Value");
        }

        void Render()
        {
            Box.Text = Value.ToString(FormatString, Culture);
        }

        protected override void Commit()
        {
            DateTime value;
            if (DateTime.TryParse(Box.Text, Culture, DateTimeStyles.None, out value) && value != Value)
                Value = value;
            else
                Render();
        }
    }
}
