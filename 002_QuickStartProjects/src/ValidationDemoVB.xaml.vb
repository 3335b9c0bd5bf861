' A window where three numeric editors share a minimum and a maximum typed into two text boxes,
' and a ValueValidation object set as the layout root's data context checks values against those
' bounds. The constructor reads both boxes once, then attaches TextChanged handlers. Each handler
' copies a parsed bound to all three editors and replaces the data context with a fresh
' ValueValidation built from the first editor's bounds. ValueValidation's setters parse the
' incoming text with the invariant culture, throw ArgumentException for values outside the bounds,
' and otherwise store the text and raise a change notification.
Imports System.Windows.Markup
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Globalization

Partial Public Class ValidationDemoVB
    Inherits Window
    Public Sub New()
        Me.InitializeComponent()

        ' Long.Parse throws on text that is not a whole number, so both boxes must start with
        ' parsable text. The handlers are attached only below, so these reads trigger neither of
        ' them.
        Me.NumberEditor.Minimum = Long.Parse(Minimum.Text)
        Me.NumberEditor.Maximum = Long.Parse(Maximum.Text)

        Me.FixedPointEditor.Minimum = Long.Parse(Minimum.Text)
        Me.FixedPointEditor.Maximum = Long.Parse(Maximum.Text)

        Me.CurrencyEditor.Minimum = Long.Parse(Minimum.Text)
        Me.CurrencyEditor.Maximum = Long.Parse(Maximum.Text)


        ' Only this editor is given an explicit start value here.
        Me.NumberEditor.Value = 0

        AddHandler Minimum.TextChanged, AddressOf Minimum_TextChanged
        AddHandler Maximum.TextChanged, AddressOf Maximum_TextChanged

        ' ValueValidation copies the bounds when it is constructed, so each bound change needs a
        ' new instance. Every replacement also starts its three text fields again at "0.00".
        Dim data As New ValueValidation(Me.NumberEditor.Minimum, Me.NumberEditor.Maximum)
        LayoutRoot.DataContext = data
    End Sub

    Public Sub DetachContent()
        ' detach the content from the window
        Me.RemoveLogicalChild(Me.Content)
    End Sub

    Private Sub Maximum_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Dim max As Long
        ' Text that fails to parse is replaced, but an empty box or a lone minus sign is left for
        ' the user to finish typing. Setting the text raises TextChanged again, so a nested call
        ' applies 10000 before this call rebuilds the data below.
        If Long.TryParse(Me.Maximum.Text, max) Then
            Me.NumberEditor.Maximum = max
            Me.CurrencyEditor.Maximum = max
            Me.FixedPointEditor.Maximum = max
        ElseIf Me.Maximum.Text <> "" AndAlso Me.Maximum.Text <> "-" Then
            Me.Maximum.Text = "10000"
        End If

        ' The bounds are read back from NumberEditor rather than from the parsed text. When the
        ' box is empty or holds only "-", the previous bound stays in effect.
        Dim data As New ValueValidation(Me.NumberEditor.Minimum, Me.NumberEditor.Maximum)
        LayoutRoot.DataContext = data
    End Sub

    Private Sub Minimum_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Dim min As Long
        If Long.TryParse(Me.Minimum.Text, min) Then
            Me.NumberEditor.Minimum = min
            Me.CurrencyEditor.Minimum = min
            Me.FixedPointEditor.Minimum = min
        ElseIf Me.Minimum.Text <> "" AndAlso Me.Minimum.Text <> "-" Then
            ' As with Maximum, setting this replacement text raises TextChanged again, and the
            ' nested call applies -10000 before this call rebuilds the data.
            Me.Minimum.Text = "-10000"
        End If

        Dim data As New ValueValidation(Me.NumberEditor.Minimum, Me.NumberEditor.Maximum)
        LayoutRoot.DataContext = data

    End Sub
End Class

''' <summary>
''' Each of the three text properties accepts a value only if its parsed number lies within the
''' bounds given at construction. A throw leaves the stored text unchanged.
''' </summary>
Public Class ValueValidation
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' The window passes Long bounds, which widen to Decimal. If minimum exceeds maximum, every
    ''' parsed value throws: with bounds 5 and 1, the value 3 fails the less-than check.
    ''' </summary>
    Public Sub New(ByVal minimum As Decimal, ByVal maximum As Decimal)
        Me.minimum = minimum
        Me.maximum = maximum
    End Sub

    Private textValueField As String = "0.00"

    Public Property TextValue() As String
        Get
            Return textValueField
        End Get
        Set(ByVal value As String)
            Dim decValue As Decimal
            ' The binding hands the editor's Value over in the editor's language, not the current
            ' culture. Text that does not parse is ignored: nothing is stored and no change is raised.
            If Decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, decValue) Then
                ' The bounds are inclusive. With -10000 and 10000, "10000" is stored, while
                ' "10000.01" throws the greater-than error.
                If decValue < Me.minimum Then
                    Throw New ArgumentException("Value is less than the Minimum value!")
                ElseIf decValue > Me.maximum Then
                    Throw New ArgumentException("Value is greater than the Maximum value!")
                Else
                    textValueField = value
                    OnPropertyChanged("TextValue")
                End If
            End If
        End Set
    End Property

    Private textValueFixedPointField As String = "0.00"

    Public Property TextValueFixedPoint() As String
        Get
            Return textValueFixedPointField
        End Get
        Set(ByVal value As String)
            Dim decValue As Decimal
            ' This applies the same parse-and-range rule as TextValue, with the same
            ' invariant-culture parsing and no effect for text that does not parse.
            If Decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, decValue) Then
                If decValue < Me.minimum Then
                    Throw New ArgumentException("Value is less than the Minimum value!")
                ElseIf decValue > Me.maximum Then
                    Throw New ArgumentException("Value is greater than the Maximum value!")
                Else
                    textValueFixedPointField = value
                    OnPropertyChanged("TextValueFixedPoint")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each character is passed on in order. An empty string leaves the builder empty, and the
    ''' setter then fails to parse it and ignores it.
    ''' </summary>
    Private Shared Sub BuildValueFromText(ByVal str As String, ByVal separator As String, ByVal builder As System.Text.StringBuilder, ByVal hasSeparator As Boolean)
        For i As Integer = 0 To str.Length - 1
            BuildCorrectCharacter(str, separator, builder, i, hasSeparator)
        Next
    End Sub
    ''' <summary>
    ''' This keeps only a minus sign, digits and the given separator, which is written as ".". For
    ''' example, "$1,234.50" with separator "." gives "1234.50", and "-$5.00" gives "-5.00". Any other
    ''' character is dropped.
    ''' </summary>
    Public Shared Function GetValueString(ByVal text As String, ByVal separator As String, ByVal hasSeparator As Boolean) As String
        Dim str As String = ""
        Dim sep As String = separator
        Dim builder As New System.Text.StringBuilder()
        BuildValueFromText(text, sep, builder, hasSeparator)
        str = builder.ToString()
        Return str
    End Function

    Private Shared Sub BuildCorrectCharacter(ByVal str As String, ByVal separator As String, ByVal builder As System.Text.StringBuilder, ByVal i As Integer, ByVal hasSeparator As Boolean)
        ' A minus sign is kept wherever it appears, so "5-3" stays "5-3". NumberStyles.Number
        ' rejects that, and the setter ignores the value.
        If Char.IsDigit(str(i)) OrElse str(i) = "-"c Then
            builder.Append(str(i))
        ElseIf str(i).ToString().Equals(separator) Then
            ' With hasSeparator False the separator is discarded, so "12.50" becomes "1250".
            If hasSeparator Then
                builder.Append(".")
            End If
        End If
    End Sub

    Private textValueCurrencyField As String = "0.00"

    Public Property TextValueCurrency() As String
        Get
            Return textValueCurrencyField
        End Get
        Set(ByVal value As String)
            ' The cleaned string is used only for the range check. The stored text below is the
            ' value exactly as received, with currency symbols and group separators intact.
            Dim readyString As String = ValueValidation.GetValueString(value, CultureInfo.InvariantCulture.NumberFormat.CurrencyDecimalSeparator, True)

            Dim decValue As Decimal
            If Decimal.TryParse(readyString, NumberStyles.Number, CultureInfo.InvariantCulture, decValue) Then
                If decValue < Me.minimum Then
                    Throw New ArgumentException("Value is less than the Minimum value!")
                ElseIf decValue > Me.maximum Then
                    Throw New ArgumentException("Value is greater than the Maximum value!")
                Else
                    textValueCurrencyField = value
                    OnPropertyChanged("TextValueCurrency")
                End If
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler

    ''' <summary>
    ''' The event raised here is PropertyChanged1, the one that implements INotifyPropertyChanged,
    ''' so listeners through the interface receive it.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal name As String)
        If Me.PropertyChanged1Event IsNot Nothing Then
            RaiseEvent PropertyChanged1(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
        End If
    End Sub

    Private Event PropertyChanged1 As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' These bounds are set only in the constructor and never change for the instance's lifetime.
    ''' </summary>
    Private minimum As Decimal
    Private maximum As Decimal
End Class
