/*
 * Shows three editors and a spin-type chooser bound to one shared DataBindingData object. The
 * constructor seeds that object, hooks each editor's PropertyChanged and only then makes the
 * object LayoutRoot's DataContext. Each handler rewrites a label from the data object rather than
 * from the editor, so a label reflects whatever is stored in the data. The radio-button handler
 * applies one SpinType to both numeric editors.
 */
using System;
using System.Windows;
using System.ComponentModel;
using System.Windows.Controls;

using VIBlend.WPF.Controls;

namespace QuickStartProjects.CSharp
{
	public partial class DataBinding : Window
	{
        #region Detach Content

        /// <summary>
        /// Breaks the logical-parent link of the current Content without clearing the Content
        /// property itself.
        /// </summary>
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }
        #endregion

		#region Fields
        DataBindingData data = new DataBindingData();
		#endregion
		#region Constructors

        /// <summary>
        /// Attaches events and intializes env. 
        /// </summary>
        public DataBinding()
        {
            InitializeComponent();
            // Seeded before the DataContext is assigned at the end, so anything bound to the
            // object reads these values when it attaches.
            data.TextValueCurrency = "999.99";
            data.TextValue = "999.99";            
            this.CurrencyEditor.PropertyChanged += new PropertyChangedEventHandler(CurrencyEditor_PropertyChanged);
            this.NumberEditor.PropertyChanged += new PropertyChangedEventHandler(NumberEditor_PropertyChanged);
            this.DateTimeEditor.PropertyChanged += new PropertyChangedEventHandler(DateTimeEditor_PropertyChanged);
            this.LayoutRoot.DataContext = data;
            // Gives the date label its starting text; with the field default this is 1 January
            // 2001, formatted by ToShortDateString in the current culture.
            this.DateTimeDataItem.Text = "DateTime Editor data item: "+data.TextValueDateTime.ToShortDateString();            
        }
		#endregion
		#region Methods

        private void DateTimeEditor_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The editor raises PropertyChanged for many properties; only a Value change refreshes
            // the label.
            if (e.PropertyName == "Value")
            {
                this.DateTimeDataItem.Text = "DateTime Editor data item: " + data.TextValueDateTime.ToShortDateString();
            }
        }

        private void NumberEditor_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "TextValue")
            {
                this.ValueDataItem.Text = "Number Editor data item: " + data.TextValue;
            }
        }

        private void CurrencyEditor_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "TextValue")
            {
                this.CurrencyDataItem.Text = "Currency Editor data item: "+data.TextValueCurrency;
            }
        }

        /// <summary>
        /// Checked can fire while InitializeComponent is still creating the radio buttons, before
        /// None is assigned, and the null check skips that call. The first checked button in this
        /// order wins; if none is checked, both editors keep their SpinType.
        /// </summary>
        private void RadioButton_Checked(object sender, RoutedEventArgs e)
        {
            if (this.None != null)
            {
                if (None.IsChecked.Value)
                {
                    NumberEditor.SpinType = SpinType.None;
                    CurrencyEditor.SpinType = SpinType.None;
                }
                else if (this.Digit.IsChecked.Value)
                {
                    NumberEditor.SpinType = SpinType.Digit;
                    CurrencyEditor.SpinType = SpinType.Digit;
                }
                else if (this.DigitWithWrap.IsChecked.Value)
                {
                    NumberEditor.SpinType = SpinType.DigitWithWrap;
                    CurrencyEditor.SpinType = SpinType.DigitWithWrap;
                }
                else if (ValueBeforeDigit.IsChecked.Value)
                {
                    NumberEditor.SpinType = SpinType.ValueBeforeDigit;
                    CurrencyEditor.SpinType = SpinType.ValueBeforeDigit;
                }
            }
        }
		#endregion
	}


    public class DataBindingData : INotifyPropertyChanged
    {
        
        /// <summary>
        /// Defaults hold until the constructor overwrites the currency and number texts.
        /// </summary>
        string textValueCurrency="0.00";
        string textValue = "0.00";
        DateTime dateTime = new DateTime(2001,1,1);

        public DataBindingData()
        {
        }

        /// <summary>
        /// The getters simply return their fields. Each setter stores the value and raises
        /// PropertyChanged, even when the new value equals the old one.
        /// </summary>
        public DateTime TextValueDateTime
        {
            get
            {
                return this.dateTime;
            }
            set
            {
                this.dateTime = value;
                OnPropertyChanged("TextValueDateTime");
            }
        }


        public String TextValueCurrency{
            get
            {
                return this.textValueCurrency;
            }
            set
            {
                this.textValueCurrency = value;
                OnPropertyChanged("TextValueCurrency");
            }
        }
        public String TextValue
        {
            get
            {
                return this.textValue;
            }
            set
            {
                this.textValue = value;
                OnPropertyChanged("TextValue");
            }
        }

        #region OnPropertChanged Members
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Raises only when a handler is attached, and the name passed must match the property's
        /// exact name.
        /// </summary>
        protected virtual void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(name));
            }
        }       
        #endregion
    }
}
