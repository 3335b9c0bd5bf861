/*
 * A window that logs the value events of eight mask editors into the Events list. Every editor
 * shares the same two handlers, and the sender tells which editor fired. ValueChanging empties the
 * list and writes the editor's new value and LastValue. ValueChanged appends the value, so the
 * list holds only the latest change's entries. A prompt selector sets one prompt character on all
 * eight editors.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Windows.Markup;
using System.ComponentModel;
using VIBlend.WPF.Controls;
namespace QuickStartProjects.CSharp
{
    public partial class MaskInputEditor : Window
    {
        public void DetachContent()
        {
            this.RemoveLogicalChild(this.Content);
        }

        public MaskInputEditor()
        {
            InitializeComponent();
            // Despite their names, these two handlers serve every editor below, not just Numeric.
            Numeric.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            Numeric.ValueChanged += new EventHandler(Numeric_ValueChanged);
            Phone.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            Phone.ValueChanged += new EventHandler(Numeric_ValueChanged);
            SSN.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            SSN.ValueChanged += new EventHandler(Numeric_ValueChanged);
            Date.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            Date.ValueChanged += new EventHandler(Numeric_ValueChanged);
            // DateTime here is a mask editor on this window, not the System.DateTime type.
            DateTime.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            DateTime.ValueChanged += new EventHandler(Numeric_ValueChanged);
            Zip.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            Zip.ValueChanged += new EventHandler(Numeric_ValueChanged);
            TIMEEU.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            TIMEEU.ValueChanged += new EventHandler(Numeric_ValueChanged);
            TIMEUS.ValueChanging += new EventHandler<CancelEventArgs>(Numeric_ValueChanging);
            TIMEUS.ValueChanged += new EventHandler(Numeric_ValueChanged);
        }

        void Numeric_ValueChanged(object sender, EventArgs e)
        {
            MaskEditor me = sender as MaskEditor;
            Events.Items.Add("ValueChanged: " + me.Value);
        }

        /// <summary>
        /// Never sets e.Cancel; it only records the pending value and the last value.
        /// </summary>
        void Numeric_ValueChanging(object sender, CancelEventArgs e)
        {
            MaskEditor me = sender as MaskEditor;
            // Clearing here starts a fresh log for each change, and the ValueChanged entry is
            // appended after it.
            Events.Items.Clear();
            Events.Items.Add("ValueChanging: \nNew:" + me.Value + "\nOld:" + me.LastValue);
        }

        private void ComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Maps list positions to characters: for example, index 2 gives '^'. Any other index
            // changes nothing.
            switch (Prompt.SelectedIndex)
            {
                case 0:
                    SetPromptChar('_');
                    break;
                case 1:
                    SetPromptChar('?');
                    break;
                case 2:
                    SetPromptChar('^');
                    break;
                case 3:
                    SetPromptChar('*');
                    break;
                case 4:
                    SetPromptChar('+');
                    break;
            }
        }

        /// <summary>
        /// Applies the same prompt character to all eight editors, so each mask shows the same
        /// placeholder.
        /// </summary>
        private void SetPromptChar(char promptChar)
        {
            Numeric.PromptChar = promptChar;
            Phone.PromptChar = promptChar;
            DateTime.PromptChar = promptChar;
            Date.PromptChar = promptChar;
            TIMEUS.PromptChar = promptChar;
            TIMEEU.PromptChar = promptChar;
            Zip.PromptChar = promptChar;
            SSN.PromptChar = promptChar;
        }
    }
}
