Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports VIBlend.WPF.Controls

''' <summary>
''' 	Represents a control and an example usage of the <see cref="ErrorProvider"/>.
''' </summary>
Partial Public Class ErrorProviderDemoVB
	Inherits Window

	Private provider As New ErrorProvider()

	Public Sub ClearProvider()
		provider.Clear()
	End Sub

	Public Sub DetachContent()
		Me.RemoveLogicalChild(Me.Content)
	End Sub

	Public Sub New()
		Me.InitializeComponent()
		' The XAML labels use white text, so the page needs a dark background; only RootVisual is
		' shown in MainWindow.
		Me.RootVisual.Background = New SolidColorBrush(Colors.Black)
		' The limits come from the XAML texts -10000 and 10000; Long.Parse throws if either is
		' changed to text that is not a whole number.
		NumberEditor.Minimum = Long.Parse(Minimum.Text)
		NumberEditor.Maximum = Long.Parse(Maximum.Text)
		' ValueChanged is attached only below, so this initial value sets no error.
		NumberEditor.Value = 0
		Alignment.Items.Add("TopLeft")
		Alignment.Items.Add("TopRight")
		Alignment.Items.Add("MiddleLeft")
		Alignment.Items.Add("MiddleRight")
		Alignment.Items.Add("BottomLeft")
		Alignment.Items.Add("BottomRight")
		AddHandler Alignment.SelectionChanged, AddressOf Alignment_SelectionChanged
		AddHandler NumberEditor.ValueChanged, AddressOf NumberEditor_ValueChanged

		AddHandler Minimum.TextChanged, AddressOf Minimum_TextChanged
		AddHandler Maximum.TextChanged, AddressOf Maximum_TextChanged

		LayoutRoot.Children.Add(provider)

		Me.MinHeight = 520
		Me.MinWidth = 750

	End Sub

	Private Sub Alignment_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
		' Case numbers follow the order of the items added in the constructor; -1 keeps the
		' current alignment.
		Select Case Alignment.SelectedIndex
			Case 0
				provider.IconAlignment = ErrorProviderIconAlignment.TopLeft
			Case 1
				provider.IconAlignment = ErrorProviderIconAlignment.TopRight
			Case 2
				provider.IconAlignment = ErrorProviderIconAlignment.MiddleLeft
			Case 3
				provider.IconAlignment = ErrorProviderIconAlignment.MiddleRight
			Case 4
				provider.IconAlignment = ErrorProviderIconAlignment.BottomLeft
			Case 5
				provider.IconAlignment = ErrorProviderIconAlignment.BottomRight
			Case Else
		End Select
	End Sub

	Private Sub TextBox_TextChanged(sender As Object, e As TextChangedEventArgs)

	End Sub

	Private Sub Maximum_TextChanged(sender As Object, e As TextChangedEventArgs)
		Dim res As Long
		' Text that is not a whole number in the Long range is replaced by the default; that
		' assignment raises TextChanged again, which then parses. An empty box or a lone minus
		' sign is left for the user to finish typing.
		If Long.TryParse(Maximum.Text, res) Then
			NumberEditor.Maximum = res
		ElseIf Maximum.Text <> "" AndAlso Maximum.Text <> "-" Then
			Maximum.Text = "10000"
		End If
	End Sub

	Private Sub Minimum_TextChanged(sender As Object, e As TextChangedEventArgs)
		Dim res As Long
		If Long.TryParse(Minimum.Text, res) Then
			NumberEditor.Minimum = res
		ElseIf Minimum.Text <> "" AndAlso Minimum.Text <> "-" Then
			Minimum.Text = "-10000"
		End If

	End Sub

	''' <summary>
	''' Both bounds are inclusive; an empty message is passed whenever the value lies within them.
	''' </summary>
	Private Sub NumberEditor_ValueChanged(sender As Object, args As ValueChangedEditorEventArgs)
		' The current value is set to args.Value
		' We will check if it's required to set a custom error to the ErrorProvider
		If args.Value < NumberEditor.Minimum Then
			provider.SetError(NumberEditor, "Value is less than the Minimum value")
		ElseIf args.Value > NumberEditor.Maximum Then
			provider.SetError(NumberEditor, "Value is greater than the Maximum value!")
		Else
			provider.SetError(NumberEditor, "")
		End If
	End Sub

	Private Sub RadioButton_Checked(sender As Object, e As RoutedEventArgs)
		' Checked fires for the IsChecked="True" button during XAML loading, before the named
		' fields are assigned.
		If BlinkIfDifferent Is Nothing Then
			Return
		End If
		If BlinkIfDifferent.IsChecked.Value Then
			provider.BlinkStyle = ErrorProviderBlinkStyle.BlinkIfDifferentError
		ElseIf NeverBlink.IsChecked.Value Then
			provider.BlinkStyle = ErrorProviderBlinkStyle.NeverBlink
		ElseIf AlwaysBlink.IsChecked.Value Then
			provider.BlinkStyle = ErrorProviderBlinkStyle.AlwaysBlink
		End If
	End Sub

	End Class
