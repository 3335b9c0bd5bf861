/*
 * Hosts a demo of numeric editors whose culture, decimal places and spin behaviour are driven by
 * the other controls in the window. The constructor fills the culture list with five culture names
 * and subscribes to its selection change. The handlers copy the chosen setting to the editors one
 * after another. DetachContent lets a host window take this window's content and place it in its
 * own layout.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Controls.Primitives;
using VIBlend.WPF.Controls;

namespace QuickStartProjects.CSharp
{
    public partial class Overview : Window
    {
        public Overview()
            : base()
        {
            InitializeComponent();
            
            // Each entry is a culture name string, turned into a CultureInfo when it is selected.
            CultureInfoBox.Items.Add("en-US");
            CultureInfoBox.Items.Add("en-GB");
            CultureInfoBox.Items.Add("he-IL");
            CultureInfoBox.Items.Add("fr-FR");
            CultureInfoBox.Items.Add("de-DE");
            CultureInfoBox.SelectionChanged += new SelectionChangedEventHandler(CultureInfoBox_SelectionChanged);

            // Minimum size only; the window can still grow.
            this.MinHeight = 520;
            this.MinWidth = 750;
        }
        /// <summary>
        /// Removes the window's Content from its logical tree, so the element can be given a new
        /// logical parent elsewhere.
        /// </summary>
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        /// <summary>
        /// The culture goes to the percentage, currency, number and fixed-point editors;
        /// DecimalEditor keeps its own.
        /// </summary>
        void CultureInfoBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo(CultureInfoBox.SelectedItem.ToString());
            PercentageEditor.CultureInfo =  culture;
            CurrencyEditor.CultureInfo =  culture;
            NumberEditor.CultureInfo =  culture;
            FixedPointEditor.CultureInfo = culture;
        }
         /// <summary>
         /// Accepts only whole numbers 0 through 10 as the decimal-place count for four editors,
         /// for example "3" gives three places.
         /// </summary>
         private void TextBox_TextChanged(object sender, TextChangedEventArgs e)
         {
             // Clearing the box below raises this handler again with empty text, which returns
             // here.
             if (string.IsNullOrEmpty(NumberBox.Text))
                 return;
             long number;
             if (long.TryParse(NumberBox.Text, out number))
             {
                 // Any number outside 0..10 is rejected by clearing the box, for example "12" or
                 // "-1".
                 if (number >= 0 && number < 11)
                 {
                     this.NumberEditor.DecimalPlaces = (int)number;
                     this.CurrencyEditor.DecimalPlaces = (int)number;
                     this.PercentageEditor.DecimalPlaces = (int)number;
                     this.FixedPointEditor.DecimalPlaces = (int)number;
                 }
                 else
                     NumberBox.Text = "";
             }
             else
                 NumberBox.Text = "";
         }
        /// <summary>
        /// Shared by the spin-type radio buttons; the first checked one in the order None, Digit,
        /// DigitWithWrap, ValueBeforeDigit sets the spin type on all five editors.
        /// </summary>
        private void RadioButton_Checked(object sender, RoutedEventArgs e)
        {
            // Returns if a Checked event fires while the None field is still unset, so nothing is
            // applied in that case.
            if (this.None == null)
                return;
            if (this.None.IsChecked.Value)
            {
                this.NumberEditor.SpinType = SpinType.None;
                this.CurrencyEditor.SpinType = SpinType.None;
                this.PercentageEditor.SpinType = SpinType.None;
                this.FixedPointEditor.SpinType = SpinType.None;
                this.DecimalEditor.SpinType = SpinType.None;
            }
            else if (this.Digit.IsChecked.Value)
            {
                this.NumberEditor.SpinType = SpinType.Digit;
                this.CurrencyEditor.SpinType = SpinType.Digit;
                this.PercentageEditor.SpinType = SpinType.Digit;
                this.FixedPointEditor.SpinType = SpinType.Digit;
                this.DecimalEditor.SpinType = SpinType.Digit;
            }
            else if (this.DigitWithWrap.IsChecked.Value)
            {
                this.NumberEditor.SpinType = SpinType.DigitWithWrap;
                this.CurrencyEditor.SpinType = SpinType.DigitWithWrap;
                this.PercentageEditor.SpinType = SpinType.DigitWithWrap;
                this.FixedPointEditor.SpinType = SpinType.DigitWithWrap;
                this.DecimalEditor.SpinType = SpinType.DigitWithWrap;
            }
            else if (this.ValueBeforeDigit.IsChecked.Value)
            {
                this.NumberEditor.SpinType = SpinType.ValueBeforeDigit;
                this.CurrencyEditor.SpinType = SpinType.ValueBeforeDigit;
                this.PercentageEditor.SpinType = SpinType.ValueBeforeDigit;
                this.FixedPointEditor.SpinType = SpinType.ValueBeforeDigit;
                this.DecimalEditor.SpinType = SpinType.ValueBeforeDigit;
            }
        }

    }
}
