using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using VIBlend.WPF.Controls;

namespace QuickStartProjects.CSharp
{
    /// <summary>
    /// This example demonstrate the new Validation support in the Input Editors.
    /// </summary>
    public partial class ValidationDemo : Window
    {    
        #region Constructors
        /// <summary>
        /// Every bound comes from the two TextBoxes, whose XAML text is "-10000" and "10000".
        /// Int64.Parse throws on any other text, so the XAML defaults must stay whole numbers.
        /// </summary>
        public ValidationDemo()
        {
            // Required to initialize variables
            InitializeComponent();

            // Set up the minimum and maximum for the Editors
            NumberEditor.Minimum = (decimal)Int64.Parse(this.Minimum.Text);
            NumberEditor.Maximum = (decimal)Int64.Parse(this.Maximum.Text);
            FixedPointEditor.Minimum = (decimal)Int64.Parse(this.Minimum.Text);
            FixedPointEditor.Maximum = (decimal)Int64.Parse(this.Maximum.Text);
            CurrencyEditor.Minimum = (decimal)Int64.Parse(this.Minimum.Text);
            CurrencyEditor.Maximum = (decimal)Int64.Parse(this.Maximum.Text);
            // The bounds are assigned before this value, so 0 is checked against -10000..10000,
            // not against the editor's own defaults.
            NumberEditor.Value = 0M;

            // Attach the event handlers for the Minimum and Maximum TextBoxes
            this.Minimum.TextChanged += new TextChangedEventHandler(Minimum_TextChanged);
            // The handlers are attached only after the initial parse. A TextChanged raised while
            // XAML loads therefore never reaches them.
            this.Maximum.TextChanged += new TextChangedEventHandler(Maximum_TextChanged);

            // Set up the DataContext with new ValueValidationObject
            ValueValidation validation = new ValueValidation(NumberEditor.Minimum, NumberEditor.Maximum);
            // The validation object copies the bounds by value. It must be rebuilt whenever
            // Minimum or Maximum changes, as both TextChanged handlers do.
            this.LayoutRoot.DataContext = validation;
        }
        #endregion

        #region Methods
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        /// <summary>
        /// Update the Maximum Property for the Editors and create a new ValidationObject.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Maximum_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Attempt to parse the value
            long temp;
            // An empty box and a minus sign alone are left for the user to finish typing; other
            // text that fails here, such as a number outside the Int64 range, is reset below.
            bool parsed = long.TryParse(this.Maximum.Text, out temp);
            if (parsed)
            {                
                // Change the Maximum value
                NumberEditor.Maximum = (decimal)temp;
                CurrencyEditor.Maximum = (decimal)temp;
                FixedPointEditor.Maximum = (decimal)temp;                
            }
            else if (this.Maximum.Text != "" && this.Maximum.Text != "-")
            {
                // Setting Text raises TextChanged again, re-entering this handler. That nested
                // call parses "10000", applies it and rebuilds the DataContext before this call
                // carries on.
                this.Maximum.Text = "10000";
            }

            // Create a new ValueValidation (which sets the new minimum and maximum in the DataBinding, and trigger
            // update of the Editors CurrencyText/FixedPointText/Text properties
            ValueValidation validation = new ValueValidation(NumberEditor.Minimum,NumberEditor.Maximum);
            // Assigning a new DataContext makes every binding read the fresh object's "0.00"
            // values. Whatever the user had typed in the editors is replaced by zero.
            this.LayoutRoot.DataContext = validation;
        }

        /// <summary>
        /// Update the Minimum Property for the Editors and create a new ValidationObject.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Minimum_TextChanged(object sender, TextChangedEventArgs e)
        {            
            // Attempt to parse the value
            long temp;
            // Nothing checks that Minimum stays at or below Maximum. An inverted pair makes every
            // parsed value fail one of the range checks.
            bool parsed = long.TryParse(this.Minimum.Text, out temp);
            if (parsed)
            {              
                // Change the Minimum value
                NumberEditor.Minimum = (decimal)temp;
                CurrencyEditor.Minimum = (decimal)temp;
                FixedPointEditor.Minimum = (decimal)temp;                
            }
            else if (this.Minimum.Text != "" && this.Minimum.Text != "-")
            {
                // Setting Text re-enters this handler, which then parses "-10000" and applies it.
                this.Minimum.Text = "-10000";
            }

            // Create a new ValueValidation (which sets the new minimum and maximum in the DataBinding, and trigger
            // update of the Editors CurrencyText/FixedPointText/Text properties
            ValueValidation validation = new ValueValidation(NumberEditor.Minimum, NumberEditor.Maximum);
            this.LayoutRoot.DataContext = validation;        
        }
        #endregion   
    }

    /// <summary>
    /// This object is used to demonstrate the Validation in the Input Editors. It defines setter and getters for the TextValue/TextValueCurrency/TextValueFixedPoint
    /// which if doesn't fall between certain minimum and maximum value will throw an exception.
    /// </summary>
    public class ValueValidation : INotifyPropertyChanged
    {
        /// <summary>
        /// These bounds are fixed for the object's whole life. The window replaces the object
        /// instead of updating them.
        /// </summary>
        decimal minimum;
        decimal maximum;
        string textValue = "0.00";
        string textValueCurrency = "0.00";
        string textValueFixedPoint = "0.00";

        #region Constructors
        public ValueValidation(decimal minimum,decimal maximum)
        {
            this.minimum = minimum;
            this.maximum = maximum;
        }
        #endregion

        #region Properties
        public String TextValue
        {
            get
            {
                return textValue;
            }
            set
            {
                decimal temp;
                // The Number editor's Text is plain invariant text. Text that does not parse is
                // silently ignored. The stored value and the editor's binding stay unchanged and no
                // error is shown.
                if (decimal.TryParse(value, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out temp))
                {
                    if (temp < minimum)
                    {
                        // The binding uses ValidatesOnExceptions=True, so this exception becomes a
                        // validation error on the editor instead of crashing the window.
                        throw new ArgumentException("Value is less than the Minimum value!");
                    }
                    if (temp > maximum)
                    {
                        throw new ArgumentException("Value is greater than the Maximum value!");
                    }
                    // The value is stored and announced only after both bound checks pass. A
                    // rejected value never replaces the last valid one.
                    textValue = value;
                    OnPropertyChanged("TextValue");
                }
            }
        }

        public String TextValueFixedPoint
        {
            get
            {
                return textValueFixedPoint;
            }
            set
            {
                decimal temp;
                if (decimal.TryParse(value, out temp))
                {
                    if (temp < minimum)
                    {
                        throw new ArgumentException("Value is less than the Minimum value!");
                    }
                    if (temp > maximum)
                    {
                        throw new ArgumentException("Value is greater than the Maximum value!");
                    }
                    textValueFixedPoint = value;
                    OnPropertyChanged("TextValueFixedPoint");
                }
            }        
        }
        /// <summary>
        /// Appends the kept characters of str to builder one at a time, in order.
        /// </summary>
        private static void BuildValueFromText(String str, String separator, System.Text.StringBuilder builder, bool hasSeparator)
        {
            for (int i = 0; i < str.Length; i++)
            {
                BuildCorrectCharacter(str, separator, builder, i, hasSeparator);
            }
        }
        /// <summary>
        /// Reduces formatted text to a minus sign, digits and at most a '.' separator, so a currency
        /// string can be parsed. For example "$1,234.50" with separator "." becomes "1234.50", and
        /// "-$5.00" yields "-5.00". Grouping characters are dropped. A null text throws
        /// NullReferenceException.
        /// </summary>
        public static String GetValueString(String text, String separator, bool hasSeparator)
        {
            String result = "";
            String separator2 = separator;
            System.Text.StringBuilder builder = new System.Text.StringBuilder();
            BuildValueFromText(text, separator2, builder, hasSeparator);
            result = builder.ToString();
            return result;
        }
        /// <summary>
        /// Characters other than digits, a minus sign and the separator are discarded. The separator
        /// is compared as a whole string, so a separator longer than one character never matches.
        /// </summary>
        private static void BuildCorrectCharacter(String str, String separator, System.Text.StringBuilder builder, int i, bool hasSeparator)
        {
            if (char.IsDigit(str[i]) || str[i] == '-')
            {
                builder.Append(str[i]);
            }
            else if (str[i].ToString().Equals(separator))
            {
                if (hasSeparator)
                {
                    // The culture's separator is rewritten to '.', which TextValueCurrency reads
                    // in the invariant culture.
                    builder.Append(".");
                }
            }
        }
        public String TextValueCurrency
        {
            get
            {
                return textValueCurrency;
            }
            set
            {

                decimal temp;
                // Currency text carries a symbol and grouping characters, so it is cleaned up
                // before parsing. The other two properties parse their raw text.
                String str = GetValueString(value, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator, true);
                if (decimal.TryParse(str, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out temp))
                {
                    if (temp < minimum)
                    {
                        throw new ArgumentException("Value is less than the Minimum value!");
                    }
                    if (temp > maximum)
                    {
                        throw new ArgumentException("Value is greater than the Maximum value!");
                    }
                    // The original formatted text is stored, not the cleaned-up string, so the
                    // editor reads back what it wrote.
                    textValueCurrency = value;                    
                    OnPropertyChanged("TextValueCurrency");
                }
            }
        }
        #endregion
        #region Methods
            #region OnPropertChanged Members
        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(name));
            }
        } 
            #endregion
        #endregion
    }
}
