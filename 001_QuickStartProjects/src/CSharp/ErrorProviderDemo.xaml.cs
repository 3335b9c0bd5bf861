using System;
using System.Windows;
using System.Windows.Controls;
using VIBlend.WPF.Controls;
using System.Windows.Media;

namespace QuickStartProjects.CSharp
{
    /// <summary>
    /// This example demonstrates how the ErrorProvider works. It allows you to display errors and warn information
    /// to the end user using some visual indications in the vicinity of control or against the control's entiry.
    /// </summary>
    public partial class ErrorProviderDemo : Window
    {
        /// <summary>
        /// The provider is created with the window, so its state lasts for the window's lifetime.
        /// It only becomes visible once it is added to LayoutRoot in the constructor.
        /// </summary>
        ErrorProvider provider = new ErrorProvider();

        #region Constructors
        public ErrorProviderDemo()
        {
            // Required to initialize variables
            InitializeComponent();

            // Make sure the white text shows, as theme selector has been remvoed. The page, not
            // the window, gets the dark background, since only RootVisual is shown in MainWindow.
            RootVisual.Background = new SolidColorBrush(Colors.Black);

            // Set up the minimum and maximum for the Editor
            NumberEditor.Minimum = (decimal)Int64.Parse(this.Minimum.Text);
            // Int64.Parse throws unless the XAML defaults of the Minimum and Maximum boxes stay
            // whole numbers.
            NumberEditor.Maximum = (decimal)Int64.Parse(this.Maximum.Text);
            NumberEditor.Value = 0M;
            this.Alignment.Items.Add("TopLeft");
            this.Alignment.Items.Add("TopRight");
            this.Alignment.Items.Add("MiddleLeft");
            this.Alignment.Items.Add("MiddleRight");
            this.Alignment.Items.Add("BottomLeft");
            this.Alignment.Items.Add("BottomRight");
            // SelectedIndex matches the order of the six Add calls above. Adding, removing or
            // reordering items requires the switch in Alignment_SelectionChanged to change with
            // them.
            this.Alignment.SelectionChanged+=new SelectionChangedEventHandler(Alignment_SelectionChanged);
            // Attach the event handlers for the Minimum and Maximum TextBoxes
            NumberEditor.ValueChanged += new ValueChangedEditorEventHandler(NumberEditor_ValueChanged);
            this.Minimum.TextChanged += new TextChangedEventHandler(Minimum_TextChanged);
            // The XAML also attaches an empty TextBox_TextChanged to both boxes. Both handlers
            // run, and only this one does anything.
            this.Maximum.TextChanged += new TextChangedEventHandler(Maximum_TextChanged);
            // The provider must be inside the visual tree to draw its icon next to NumberEditor.
            this.LayoutRoot.Children.Add(provider);
            this.MinHeight = 520;
            this.MinWidth = 750;
        }
        #endregion
    
        #region Methods
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        public void ClearProvider()
        {
            provider.Clear();
        }
        /// <summary>
        /// Update the Maximum Property for the Editor by parsing and sanitising the input.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Maximum_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Attempt to parse the value
            long temp;
            bool parsed = long.TryParse(this.Maximum.Text, out temp);
            if (parsed)
            {
                // Change the Maximum value
                NumberEditor.Maximum = (decimal)temp;
            }
            else if (this.Maximum.Text != "" && this.Maximum.Text != "-")
            {
                // An empty box or a lone minus sign is left for the user to finish typing. Setting
                // Text re-enters this handler, which then applies 10000. New bounds take effect
                // only on the next value change, because nothing re-runs the range check here.
                this.Maximum.Text = "10000";
            }            
        }

        /// <summary>
        /// Update the Minimum Property for the Editor by parsing and sanitising the input.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Minimum_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Attempt to parse the value
            long temp;
            bool parsed = long.TryParse(this.Minimum.Text, out temp);
            if (parsed)
            {
                // Change the Minimum value
                NumberEditor.Minimum = (decimal)temp;
            }
            else if (this.Minimum.Text != "" && this.Minimum.Text != "-")
            {
                this.Minimum.Text = "-10000";
            }           
        }
        /// <summary>
        /// Update the ErrorProvider based on whether value is not with in Minimum and Maximum properties and show appropriate message.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="args"></param>
        void NumberEditor_ValueChanged(object sender, ValueChangedEditorEventArgs args)
        {
            // The editor is allowed to hold an out-of-range value. The provider only marks it as
            // wrong.
            if (args.Value < NumberEditor.Minimum)
            {
                this.provider.SetError(this.NumberEditor, "Value is less than the Minimum value");
            }
            else if (args.Value > NumberEditor.Maximum)
            {
                this.provider.SetError(this.NumberEditor, "Value is greater than the Maximum value!");
            }
            else
            {
                // An empty message clears the error icon for the editor.
                this.provider.SetError(this.NumberEditor, "");
            }
        }
        void Alignment_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // With nothing selected the index is -1. No case matches, so the alignment is left as
            // it was.
            switch (this.Alignment.SelectedIndex)
            {
                case 0: this.provider.IconAlignment = ErrorProviderIconAlignment.TopLeft; break;
                case 1: this.provider.IconAlignment = ErrorProviderIconAlignment.TopRight; break;
                case 2: this.provider.IconAlignment = ErrorProviderIconAlignment.MiddleLeft; break;
                case 3: this.provider.IconAlignment = ErrorProviderIconAlignment.MiddleRight; break;
                case 4: this.provider.IconAlignment = ErrorProviderIconAlignment.BottomLeft; break;
                case 5: this.provider.IconAlignment = ErrorProviderIconAlignment.BottomRight; break;

            }
        }
        #endregion

        private void TextBox_TextChanged(object sender, TextChangedEventArgs e)
        {
        }

        /// <summary>
        /// Event handler for Radio Buttons - which define the way error icon blinks.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RadioButton_Checked(object sender, RoutedEventArgs e)
        {
            // Checked fires while XAML is still loading, because the first button has
            // IsChecked="True" and is created before the others exist. This check skips that early
            // call.
            if (this.BlinkIfDifferent != null)
            {
                if (BlinkIfDifferent.IsChecked.Value)
                {
                    provider.BlinkStyle = ErrorProviderBlinkStyle.BlinkIfDifferentError;
                }
                else if (NeverBlink.IsChecked.Value)
                {
                    provider.BlinkStyle = ErrorProviderBlinkStyle.NeverBlink;
                }
                else if (AlwaysBlink.IsChecked.Value)
                {
                    provider.BlinkStyle = ErrorProviderBlinkStyle.AlwaysBlink;
                }
            }
        }
    }
}
