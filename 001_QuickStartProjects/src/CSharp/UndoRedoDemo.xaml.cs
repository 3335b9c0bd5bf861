using System;
using System.Windows;
using System.Windows.Controls;

using VIBlend.WPF.Controls;

namespace QuickStartProjects.CSharp
{
    /// <summary>
    /// This example demonstrate the new Undo and Redo support in the Input Editors.
    /// </summary>
    public partial class UndoRedo : Window
    {
        #region Fields
        #endregion

        #region Constructors
        public UndoRedo()
        {
            // Required to initialize variables
            InitializeComponent();


            // Set up the Spin Box
            this.NumberEditor.Loaded += new RoutedEventHandler(SpinBox_Loaded);
        }
        #endregion

        #region Methods
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        /// <summary>
        /// Attach event handlers to the SpinBox.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SpinBox_Loaded(object sender, RoutedEventArgs e)
        {
            //Set the value of the box
            this.NumberEditor.Value = 1000.00M;


            // Attach the event handlers for ValueChanging and ValueChanged.
            if (this.NumberEditor != null)                        
            {
                // The handlers are attached after Value is set to 1000, so the initial value is
                // not logged.
                this.NumberEditor.ValueChanging += new ValueChangingEditorEventHandler(Editor_ValueChanging);
                this.NumberEditor.ValueChanged += new ValueChangedEditorEventHandler(Editor_ValueChanged);
            }

            // Change the Spin Type for the editor to the ValueBeofreDigit 
            this.NumberEditor.SpinType = SpinType.ValueBeforeDigit;
        }

        void Editor_ValueChanged(object sender, ValueChangedEditorEventArgs args)
        {
            Events.Items.Add("ValueChanged: " + args.Value);            
        }

        void Editor_ValueChanging(object sender, ValueChangingEditorEventArgs args)
        {
            // Clearing the list on each ValueChanging means it holds only the most recent change
            // and its ValueChanged entry.
            Events.Items.Clear();
            // LastValue still holds the previous value here, before the change is committed.
            Events.Items.Add("ValueChanging: \nNew:" + args.Value + "\nOld:"+NumberEditor.LastValue);
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // Button_Click is wired to the Redo button in XAML, and Button_Click_1 to Undo.
            this.NumberEditor.Redo();
        }

        private void Button_Click_1(object sender, RoutedEventArgs e)
        {
            this.NumberEditor.Undo();
        }
        #endregion
    }
}
