' A WPF window that drives a set of numeric editors from three inputs: a culture list, a text box
' for decimal places and a group of spin-mode radio buttons. Each handler reads its input and
' assigns the result straight to the editors, and the window keeps no state of its own. The
' culture and decimal-place handlers set four editors. The spin-mode handler sets five, adding
' DecimalEditor.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Globalization

Partial Public Class OverviewDemoVB
    Inherits Window
    Public Sub New()
        InitializeComponent()
        CultureInfoBox.Items.Add("en-US")
        CultureInfoBox.Items.Add("en-GB")
        CultureInfoBox.Items.Add("he-IL")
        CultureInfoBox.Items.Add("fr-FR")
        CultureInfoBox.Items.Add("de-DE")
        ' The culture list is filled and its handler attached here, so selecting a name only takes
        ' effect after construction.
        AddHandler CultureInfoBox.SelectionChanged, AddressOf CultureInfoBox_SelectionChanged
        Me.MinHeight = 520
        Me.MinWidth = 750
    End Sub

    Public Sub DetachContent()
        Me.RemoveLogicalChild(Me.Content)
    End Sub


    Private Sub CultureInfoBox_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)
        ' The selected text is always one of the five names added in the constructor, so it parses
        ' as a culture; for example "fr-FR" gives the four editors French number formatting.
        Dim cinfo As New CultureInfo(CultureInfoBox.SelectedItem.ToString())
        PercentageEditor.CultureInfo = cinfo
        CurrencyEditor.CultureInfo = cinfo
        NumberEditor.CultureInfo = cinfo
        FixedPointEditor.CultureInfo = cinfo


    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        ' This early return also ends the second TextChanged raised when the code below sets the
        ' box to empty text, so clearing it does not loop.
        If String.IsNullOrEmpty(NumberBox.Text) Then
            Return
        End If
        Dim test As Long
        ' Text that is not a whole number, such as "abc" or "2.5", fails TryParse and is cleared.
        If Long.TryParse(NumberBox.Text, test) Then
            ' Only values 0 to 10 are applied. For example, "3" sets three places on all four
            ' editors, while "12" or "-1" clears the box.
            If test >= 0 AndAlso test < 11 Then
                ' Fix returns a Long unchanged, so "3" gives exactly three decimal places on each
                ' editor.
                NumberEditor.DecimalPlaces = Fix(test)
                CurrencyEditor.DecimalPlaces = Fix(test)
                PercentageEditor.DecimalPlaces = Fix(test)
                FixedPointEditor.DecimalPlaces = Fix(test)
            Else
                NumberBox.Text = ""
            End If
        Else
            NumberBox.Text = ""
        End If
    End Sub

    Private Sub RadioButton_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Checked may fire while the window is still being built, before None is assigned; the
        ' guard returns until it exists.
        If None Is Nothing Then
            Return
        End If
        ' The buttons are tested in this order and the first checked one wins; its SpinType is
        ' copied to all five editors.
        If None.IsChecked.Value = True Then
            NumberEditor.SpinType = VIBlend.WPF.Controls.SpinType.None
            CurrencyEditor.SpinType = VIBlend.WPF.Controls.SpinType.None
            PercentageEditor.SpinType = VIBlend.WPF.Controls.SpinType.None
            FixedPointEditor.SpinType = VIBlend.WPF.Controls.SpinType.None
            DecimalEditor.SpinType = VIBlend.WPF.Controls.SpinType.None
        ElseIf Digit.IsChecked.Value = True Then
            NumberEditor.SpinType = VIBlend.WPF.Controls.SpinType.Digit
            CurrencyEditor.SpinType = VIBlend.WPF.Controls.SpinType.Digit
            PercentageEditor.SpinType = VIBlend.WPF.Controls.SpinType.Digit
            FixedPointEditor.SpinType = VIBlend.WPF.Controls.SpinType.Digit
            DecimalEditor.SpinType = VIBlend.WPF.Controls.SpinType.Digit
        ElseIf DigitWithWrap.IsChecked.Value = True Then
            NumberEditor.SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
            CurrencyEditor.SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
            PercentageEditor.SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
            FixedPointEditor.SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
            DecimalEditor.SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
        ElseIf ValueBeforeDigit.IsChecked.Value = True Then
            NumberEditor.SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
            CurrencyEditor.SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
            PercentageEditor.SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
            FixedPointEditor.SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
            DecimalEditor.SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
        End If
    End Sub
End Class
