// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
using System;
using System.ComponentModel;
using System.Windows.Input;

namespace VIBlend.WPF.Controls
{
    /// <summary>
    /// Text input through a MaskedTextProvider: typed characters fill the mask where it accepts
    /// them, and the positions not yet filled show PromptChar.
    /// </summary>
    public class MaskEditor : InputBase
    {
        MaskedTextProvider provider;
        char promptChar = '_';

        public MaskEditor()
        {
            Box.PreviewTextInput += (sender, e) =>
            {
                e.Handled = true;
                if (provider == null)
                    return;
                MaskedTextProvider trial = (MaskedTextProvider)provider.Clone();
                int end;
                MaskedTextResultHint hint;
                if (trial.Replace(e.Text, Box.SelectionStart, out end, out hint))
                    Apply(trial, end + 1);
            };
        }

        public event EventHandler<CancelEventArgs> ValueChanging;
        public event EventHandler ValueChanged;

        /// <summary>A mask in MaskedTextProvider syntax.</summary>
        public string Mask
        {
            get { return provider?.Mask; }
            set
            {
                provider = new MaskedTextProvider(value) { PromptChar = promptChar };
                Box.Text = provider.ToDisplayString();
            }
        }

        public char PromptChar
        {
            get { return promptChar; }
            set
            {
                promptChar = value;
                if (provider == null)
                    return;
                provider.PromptChar = value;
                Box.Text = provider.ToDisplayString();
            }
        }

        /// <summary>The text as shown.</summary>
        public string Value
        {
            get { return Box.Text; }
        }

        public string LastValue { get; private set; }

        protected override void OnBoxKeyDown(KeyEventArgs e)
        {
            if (provider == null || (e.Key != Key.Back && e.Key != Key.Delete))
                return;
            e.Handled = true;
            int position = e.Key == Key.Back ? Box.SelectionStart - 1 : Box.SelectionStart;
            MaskedTextProvider trial = (MaskedTextProvider)provider.Clone();
            if (position >= 0 && trial.RemoveAt(position))
                Apply(trial, position);
        }

        /// <summary>
        /// Shows the edited text; ValueChanging sees it as Value, with the old text as LastValue,
        /// and may cancel it.
        /// </summary>
        void Apply(MaskedTextProvider edited, int caret)
        {
            string text = edited.ToDisplayString();
            if (text == Box.Text)
                return;
            LastValue = Box.Text;
            Box.Text = text;
            CancelEventArgs args = new CancelEventArgs();
            ValueChanging?.Invoke(this, args);
            if (args.Cancel)
            {
                Box.Text = LastValue;
                return;
            }
            provider = edited;
            Box.CaretIndex = Math.Min(caret, text.Length);
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}
