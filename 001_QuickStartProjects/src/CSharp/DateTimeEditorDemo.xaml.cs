/*
 * A window that demonstrates VIBlend date editors checked by one shared ErrorProvider. The
 * constructor fills the alignment and culture lists and hooks the handlers. It limits all six
 * editors to 1900-01-01 through 2100-01-01 and seeds ShortDate from a DataBindingTest. The Minimum
 * and Maximum text boxes then move only ShortDate's limits. When ShortDate, LongDate,
 * FullDateTimePattern or CustomFormat changes value, its value is compared with that editor's own
 * limits and an error is set on it through the provider. The alignment list and radio buttons
 * change how the provider shows its icon, and the culture list restyles all six editors.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Windows.Markup;
using VIBlend.WPF.Controls;
using System.ComponentModel;

namespace QuickStartProjects.CSharp
{
    public partial class DateTimeEditor : Window
    {
        /// <summary>
        /// The one provider that every validation, alignment and blink handler in this window
        /// writes to; the constructor places it in LayoutRoot.
        /// </summary>
        ErrorProvider provider = new ErrorProvider();

        public void ClearProvider()
        {
            provider.Clear();
        }

        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        public DateTimeEditor()
        {
            InitializeComponent();
            // Insertion order must match the case indices in Alignment_SelectionChanged, so the
            // first item (index 0) gives TopLeft; reordering these lines would mismatch labels and
            // alignments.
            Alignment.Items.Add("TopLeft");
            Alignment.Items.Add("TopRight");
            Alignment.Items.Add("MiddleLeft");
            Alignment.Items.Add("MiddleRight");
            Alignment.Items.Add("BottomLeft");
            Alignment.Items.Add("BottomRight");
            Alignment.SelectionChanged += new SelectionChangedEventHandler(Alignment_SelectionChanged);
            Minimum.TextChanged += new TextChangedEventHandler(Minimum_TextChanged);
            Maximum.TextChanged += new TextChangedEventHandler(Maximum_TextChanged);
            // Text left unparseable when the user leaves a box is reset then.
            Minimum.LostFocus += delegate { Minimum_TextChanged(Minimum, null); };
            Maximum.LostFocus += delegate { Maximum_TextChanged(Maximum, null); };
            LayoutRoot.Children.Add(provider);
            ShortDate.ValueChanged += new EventHandler(Editor_ValueChanged);
            LongDate.ValueChanged += new EventHandler(Editor_ValueChanged);
            FullDateTimePattern.ValueChanged += new EventHandler(Editor_ValueChanged);
            CustomFormat.ValueChanged += new EventHandler(Editor_ValueChanged);
            // These two bounds go to all six editors and into the Minimum and Maximum text boxes.
            DateTime MaximumDate = new DateTime(2100, 1, 1);
            DateTime MinimumDate = new DateTime(1900, 1, 1);
            ShortDate.Minimum = MinimumDate;
            ShortDate.Maximum = MaximumDate;
            LongDate.Minimum = MinimumDate;
            LongDate.Maximum = MaximumDate;
            LongTime.Minimum = MinimumDate;
            LongTime.Maximum = MaximumDate;
            FullDateTimePattern.Minimum = MinimumDate;
            FullDateTimePattern.Maximum = MaximumDate;
            CustomFormat.Minimum = MinimumDate;
            CustomFormat.Maximum = MaximumDate;
            ShortTime.Minimum = MinimumDate;
            ShortTime.Maximum = MaximumDate;
            // The TextChanged handlers are attached above, so setting Text here runs them: each
            // parses the short-date text back and assigns it to ShortDate's limit.
            Maximum.Text = MaximumDate.ToShortDateString();
            Minimum.Text = MinimumDate.ToShortDateString();
            // Each entry is passed as a culture name to the CultureInfo constructor in
            // CultureInfoBox_SelectionChanged.
            CultureInfoBox.Items.Add("en-US");
            CultureInfoBox.Items.Add("en-GB");
            CultureInfoBox.Items.Add("he-IL");
            CultureInfoBox.Items.Add("fr-FR");
            CultureInfoBox.Items.Add("de-DE");
            CultureInfoBox.SelectionChanged += new SelectionChangedEventHandler(CultureInfoBox_SelectionChanged);
            this.MinHeight = 500;
            this.MinWidth = 735;
            // ShortDate gets the DataBindingTest as its DataContext, and its Value starts at
            // TestDate, which is one year after the moment the object was created.
            DataBindingTest dbt = new DataBindingTest();
            ShortDate.DataContext = dbt;
            ShortDate.Value = dbt.TestDate;
        }

        void CultureInfoBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Builds one culture from the selected name, for example "he-IL", and assigns that
            // same instance to all six editors below.
            CultureInfo ci = new CultureInfo(CultureInfoBox.SelectedItem.ToString());
            VIBlend.WPF.Controls.DateTimeEditor control = new VIBlend.WPF.Controls.DateTimeEditor();
            control.Culture = new CultureInfo("de-DE");
            FullDateTimePattern.Culture = ci;
            ShortTime.Culture = ci;
            LongTime.Culture = ci;
            LongDate.Culture = ci;
            ShortDate.Culture = ci;
            CustomFormat.Culture = ci;
        }

        /// <summary>
        /// The check is inclusive at both ends: a value equal to Minimum or Maximum passes. For
        /// example, with Minimum 1900-01-01, a value of 1899-12-31 gets the "less than" message.
        /// Any in-range value gets an empty message instead.
        /// </summary>
        void Editor_ValueChanged(object sender, EventArgs e)
        {
            // Senders that are not the VIBlend editor are ignored.
            VIBlend.WPF.Controls.DateTimeEditor editor = sender as VIBlend.WPF.Controls.DateTimeEditor;
            if (editor == null)
                return;
            if (editor.Value < editor.Minimum)
            {
                provider.SetError(editor, "Value is less than the Minimum value");
                return;
            }
            else if (editor.Value > editor.Maximum)
            {
                provider.SetError(editor, "Value is greater than the Maximum value!");
                return;
            }
            else
            {
                provider.SetError(editor, "");
            }
        }

        void Maximum_TextChanged(object sender, TextChangedEventArgs e)
        {
            DateTime MaximumDate;
            // TryParse and ToShortDateString both use the current culture, so the reset text
            // parses. Unparseable text resets the box once the user is no longer typing in it,
            // which re-enters this handler and sets ShortDate.Maximum back to 2100-01-01.
            if (DateTime.TryParse(Maximum.Text, out MaximumDate))
            {
                // Only ShortDate's Maximum follows this box; the other five editors keep
                // 2100-01-01.
                ShortDate.Maximum = MaximumDate;
            }
            else if (!Maximum.IsKeyboardFocused)
            {
                DateTime dt = new DateTime(2100, 1, 1);
                Maximum.Text = dt.ToShortDateString();
            }
        }

        void Minimum_TextChanged(object sender, TextChangedEventArgs e)
        {
            DateTime MinimumDate;
            // Unparseable text resets the box to 1900-01-01 once the user is no longer typing in
            // it, which re-enters this handler and restores ShortDate.Minimum.
            if (DateTime.TryParse(Minimum.Text, out MinimumDate))
            {
                // As with Maximum, only ShortDate's lower limit changes; the other editors stay at
                // 1900-01-01.
                ShortDate.Minimum = MinimumDate;
            }
            else if (!Minimum.IsKeyboardFocused)
            {
                DateTime dt = new DateTime(1900, 1, 1);
                Minimum.Text = dt.ToShortDateString();
            }
        }

        void Alignment_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Indices follow the insertion order in the constructor. No selection (-1) matches no
            // case and leaves the alignment unchanged.
            switch (Alignment.SelectedIndex)
            {
                case 0:
                    provider.IconAlignment = ErrorProviderIconAlignment.TopLeft;
                    break;
                case 1:
                    provider.IconAlignment = ErrorProviderIconAlignment.TopRight;
                    break;
                case 2:
                    provider.IconAlignment = ErrorProviderIconAlignment.MiddleLeft;
                    break;
                case 3:
                    provider.IconAlignment = ErrorProviderIconAlignment.MiddleRight;
                    break;
                case 4:
                    provider.IconAlignment = ErrorProviderIconAlignment.BottomLeft;
                    break;
                case 5:
                    provider.IconAlignment = ErrorProviderIconAlignment.BottomRight;
                    break;
            }
        }

        /// <summary>
        /// One handler serves all three blink radio buttons. It returns while BlinkIfDifferent is
        /// still null, as it is before InitializeComponent assigns it. After that, whichever button
        /// is checked sets the style, and if none is checked the style is left as it was.
        /// </summary>
        private void RadioButton_Checked(object sender, RoutedEventArgs e)
        {
            if (BlinkIfDifferent == null)
                return;
            if (BlinkIfDifferent.IsChecked == true)
            {
                provider.BlinkStyle = ErrorProviderBlinkStyle.BlinkIfDifferentError;
            }
            else if (NeverBlink.IsChecked == true)
            {
                provider.BlinkStyle = ErrorProviderBlinkStyle.NeverBlink;
            }
            else if (AlwaysBlink.IsChecked == true)
            {
                provider.BlinkStyle = ErrorProviderBlinkStyle.AlwaysBlink;
            }
        }
    }

    /// <summary>
    /// Holds one date and raises PropertyChanged with the name "TestDate" on every assignment,
    /// including when the same value is assigned again.
    /// </summary>
    public class DataBindingTest : INotifyPropertyChanged
    {
        private DateTime date = DateTime.Now.AddYears(1);
        public DataBindingTest()
        {

        }
        public DateTime TestDate
        {
            get
            {
                return date;
            }
            set
            {
                date = value;
                this.OnPropertyChanged("TestDate");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Raises nothing when no handler is subscribed.
        /// </summary>
        protected virtual void OnPropertyChanged(string name)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(name));
            }
        }
    }
}
