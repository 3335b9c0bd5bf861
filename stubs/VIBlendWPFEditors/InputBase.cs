// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
using System.ComponentModel;
using System.Windows.Controls;
using System.Windows.Input;

namespace VIBlend.WPF.Controls
{
    /// <summary>
    /// Base of the editors: hosts the text box the user types in, reads typed text when it is
    /// committed (Enter or leaving the field) and passes Up and Down on as spins.
    /// </summary>
    public abstract class InputBase : ContentControl, INotifyPropertyChanged
    {
        protected readonly TextBox Box = new TextBox();

        protected InputBase()
        {
            Focusable = false;
            Content = Box;
            Box.LostFocus += (sender, e) => Commit();
            Box.PreviewKeyDown += (sender, e) => OnBoxKeyDown(e);
        }

        public SpinType SpinType { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string name)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>Reads the text typed into the box.</summary>
        protected virtual void Commit()
        {
        }

        protected virtual void Spin(int direction)
        {
        }

        protected virtual void OnBoxKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
                Commit();
            else if (e.Key == Key.Up || e.Key == Key.Down)
            {
                Spin(e.Key == Key.Up ? 1 : -1);
                e.Handled = true;
            }
        }
    }
}
