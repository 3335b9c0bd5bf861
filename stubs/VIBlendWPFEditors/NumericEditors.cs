// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;

namespace VIBlend.WPF.Controls
{
    /// <summary>
    /// Shared work of the numeric editors: a decimal Value shown in CultureInfo with DecimalPlaces,
    /// change events with LastValue, spinning by SpinType, and the two-way text properties.
    /// </summary>
    public abstract class NumericEditorBase : InputBase
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(decimal), typeof(NumericEditorBase),
            new FrameworkPropertyMetadata(0M, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((NumericEditorBase)d).OnValueChanged((decimal)e.OldValue, (decimal)e.NewValue)));

        static readonly List<DependencyProperty> textProperties = new List<DependencyProperty>();
        static readonly HashSet<DependencyProperty> formattedTextProperties = new HashSet<DependencyProperty>();

        int decimalPlaces = 2;
        CultureInfo cultureInfo = CultureInfo.CurrentCulture;
        bool rendering;

        protected NumericEditorBase()
        {
            Render();
        }

        public event ValueChangingEditorEventHandler ValueChanging;
        public event ValueChangedEditorEventHandler ValueChanged;

        /// <summary>
        /// Set through SetCurrentValue, so a value set in code keeps a binding on Value.
        /// </summary>
        public decimal Value
        {
            get { return (decimal)GetValue(ValueProperty); }
            set { SetCurrentValue(ValueProperty, value); }
        }

        public decimal LastValue { get; private set; }

        public decimal Minimum { get; set; } = decimal.MinValue;

        public decimal Maximum { get; set; } = decimal.MaxValue;

        public int DecimalPlaces
        {
            get { return decimalPlaces; }
            set { decimalPlaces = value; Render(); }
        }

        public CultureInfo CultureInfo
        {
            get { return cultureInfo; }
            set { cultureInfo = value; Render(); }
        }

        /// <summary>
        /// Registers a string property that carries the value both ways: formatted as shown, or as
        /// plain invariant text.
        /// </summary>
        protected static DependencyProperty RegisterText(string name, Type owner, bool formatted)
        {
            DependencyProperty property = DependencyProperty.Register(name, typeof(string), owner,
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnTextChanged));
            textProperties.Add(property);
            if (formatted)
                formattedTextProperties.Add(property);
            return property;
        }

        static void OnTextChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            NumericEditorBase editor = (NumericEditorBase)d;
            if (!editor.rendering)
                editor.Read((string)e.NewValue, formattedTextProperties.Contains(e.Property) ? editor.CultureInfo : CultureInfo.InvariantCulture);
        }

        protected abstract string Format(decimal value);

        protected virtual bool TryParse(string text, CultureInfo culture, out decimal value)
        {
            return decimal.TryParse(text, NumberStyles.Any, culture, out value);
        }

        protected virtual void OnValueChanged(decimal oldValue, decimal newValue)
        {
            LastValue = oldValue;
            ValueChanging?.Invoke(this, new ValueChangingEditorEventArgs(newValue));
            Render();
            ValueChanged?.Invoke(this, new ValueChangedEditorEventArgs(newValue));
            OnPropertyChanged("Value");
        }

        /// <summary>
        /// Takes the value from text; text that does not parse puts the current value back.
        /// </summary>
        void Read(string text, CultureInfo culture)
        {
            decimal value;
            if (TryParse(text ?? "", culture, out value) && value != Value)
                Value = value;
            else
                Render();
        }

        /// <summary>
        /// Shows Value and passes it to the text properties, whose bindings hand it on to their
        /// sources before PropertyChanged names them.
        /// </summary>
        void Render()
        {
            List<DependencyProperty> texts = textProperties.Where(p => p.OwnerType.IsInstanceOfType(this)).ToList();
            rendering = true;
            Box.Text = Format(Value);
            foreach (DependencyProperty property in texts)
                SetCurrentValue(property, formattedTextProperties.Contains(property) ? Box.Text : Value.ToString(CultureInfo.InvariantCulture));
            rendering = false;
            foreach (DependencyProperty property in texts)
                OnPropertyChanged(property.Name);
        }

        protected override void Commit()
        {
            Read(Box.Text, CultureInfo);
        }

        /// <summary>
        /// Digit steps the digit at the caret by one unit, carrying into the others; DigitWithWrap
        /// turns that digit alone from 9 to 0 and back; the other spin types step one whole unit.
        /// The result stays within Minimum and Maximum.
        /// </summary>
        protected override void Spin(int direction)
        {
            if (SpinType == SpinType.None)
                return;
            Commit();
            decimal next = Value + direction;
            if (SpinType == SpinType.Digit || SpinType == SpinType.DigitWithWrap)
            {
                string text = Box.Text;
                int index = Box.CaretIndex;
                if (index >= text.Length || !char.IsDigit(text[index]))
                    index--;
                if (index < 0 || !char.IsDigit(text[index]))
                    return;
                int separator = text.IndexOf(CultureInfo.NumberFormat.NumberDecimalSeparator, StringComparison.Ordinal);
                if (separator < 0)
                    separator = text.Length;
                decimal step = 1;
                if (index < separator)
                    for (int i = index + 1; i < separator; i++)
                        step *= char.IsDigit(text[i]) ? 10 : 1;
                else
                    for (int i = separator; i <= index; i++)
                        step /= char.IsDigit(text[i]) ? 10 : 1;
                int digit = text[index] - '0';
                if (SpinType == SpinType.Digit)
                    next = Value + direction * step;
                else
                {
                    decimal magnitude = Math.Abs(Value) + ((digit + direction + 10) % 10 - digit) * step;
                    next = Value < 0 ? -magnitude : magnitude;
                }
            }
            int caret = Box.CaretIndex;
            Value = Math.Min(Maximum, Math.Max(Minimum, next));
            Box.CaretIndex = Math.Min(caret, Box.Text.Length);
        }
    }

    public class NumberEditor : NumericEditorBase
    {
        public static readonly DependencyProperty TextValueProperty = RegisterText("TextValue", typeof(NumberEditor), false);
        public static readonly DependencyProperty TextProperty = RegisterText("Text", typeof(NumberEditor), false);

        readonly Stack<decimal> undoValues = new Stack<decimal>();
        readonly Stack<decimal> redoValues = new Stack<decimal>();
        bool stepping;

        public string TextValue
        {
            get { return (string)GetValue(TextValueProperty); }
            set { SetCurrentValue(TextValueProperty, value); }
        }

        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetCurrentValue(TextProperty, value); }
        }

        public void Undo()
        {
            Step(undoValues, redoValues);
        }

        public void Redo()
        {
            Step(redoValues, undoValues);
        }

        void Step(Stack<decimal> from, Stack<decimal> to)
        {
            if (from.Count == 0)
                return;
            to.Push(Value);
            stepping = true;
            Value = from.Pop();
            stepping = false;
        }

        protected override void OnValueChanged(decimal oldValue, decimal newValue)
        {
            // A new change after an undo drops what could be redone.
            if (!stepping)
            {
                undoValues.Push(oldValue);
                redoValues.Clear();
            }
            base.OnValueChanged(oldValue, newValue);
        }

        protected override string Format(decimal value)
        {
            return value.ToString("N" + DecimalPlaces, CultureInfo);
        }
    }

    public class DecimalEditor : NumericEditorBase
    {
        protected override string Format(decimal value)
        {
            return Math.Round(value, DecimalPlaces).ToString(CultureInfo);
        }
    }

    public class CurrencyEditor : NumericEditorBase
    {
        public static readonly DependencyProperty TextValueProperty = RegisterText("TextValue", typeof(CurrencyEditor), false);
        public static readonly DependencyProperty CurrencyTextProperty = RegisterText("CurrencyText", typeof(CurrencyEditor), true);

        public string TextValue
        {
            get { return (string)GetValue(TextValueProperty); }
            set { SetCurrentValue(TextValueProperty, value); }
        }

        public string CurrencyText
        {
            get { return (string)GetValue(CurrencyTextProperty); }
            set { SetCurrentValue(CurrencyTextProperty, value); }
        }

        protected override string Format(decimal value)
        {
            return value.ToString("C" + DecimalPlaces, CultureInfo);
        }
    }

    public class FixedPointEditor : NumericEditorBase
    {
        public static readonly DependencyProperty FixedPointTextProperty = RegisterText("FixedPointText", typeof(FixedPointEditor), true);

        public string FixedPointText
        {
            get { return (string)GetValue(FixedPointTextProperty); }
            set { SetCurrentValue(FixedPointTextProperty, value); }
        }

        protected override string Format(decimal value)
        {
            return value.ToString("F" + DecimalPlaces, CultureInfo);
        }
    }

    /// <summary>Value is the percentage itself: 50 is shown as 50.00 %.</summary>
    public class PercentageEditor : NumericEditorBase
    {
        protected override string Format(decimal value)
        {
            return (value / 100).ToString("P" + DecimalPlaces, CultureInfo);
        }

        protected override bool TryParse(string text, CultureInfo culture, out decimal value)
        {
            return base.TryParse(text.Replace(culture.NumberFormat.PercentSymbol, ""), culture, out value);
        }
    }
}
