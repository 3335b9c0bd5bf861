// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
namespace VIBlend.WPF.Controls
{
    public enum SpinType { None, Digit, DigitWithWrap, ValueBeforeDigit, HorizontalLightOffice }

    public enum ErrorProviderIconAlignment { TopLeft, TopRight, MiddleLeft, MiddleRight, BottomLeft, BottomRight }

    public enum ErrorProviderBlinkStyle { BlinkIfDifferentError, AlwaysBlink, NeverBlink }

    public class ValueChangingEditorEventArgs : System.EventArgs
    {
        public ValueChangingEditorEventArgs(decimal value) { Value = value; }

        /// <summary>The new value; the editor's LastValue still holds the old one.</summary>
        public decimal Value { get; }
    }

    public class ValueChangedEditorEventArgs : System.EventArgs
    {
        public ValueChangedEditorEventArgs(decimal value) { Value = value; }

        public decimal Value { get; }
    }

    public delegate void ValueChangingEditorEventHandler(object sender, ValueChangingEditorEventArgs args);

    public delegate void ValueChangedEditorEventHandler(object sender, ValueChangedEditorEventArgs args);
}
