Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports VIBlend.WPF.Controls
Imports System.Globalization

''' <summary>
''' 	Represents a control and an example usage of the <see cref="DateTimeEditor"/> and <see cref="ErrorProvider"/>.
''' </summary>
Partial Public Class DateTimeEditorDemoVB
	Inherits Window

	''' <summary>
	''' One provider serves every editor in this window; each SetError call names the editor it
	''' concerns.
	''' </summary>
	Private provider As New ErrorProvider()

	Public Sub ClearProvider()
		provider.Clear()
	End Sub

	''' <summary>
	''' A WPF element can have only one logical parent; this releases Content from the window's
	''' logical tree.
	''' </summary>
	Public Sub DetachContent()
		Me.RemoveLogicalChild(Me.Content)
	End Sub

	Public Sub New()
		Me.InitializeComponent()
		Alignment.Items.Add("TopLeft")
		Alignment.Items.Add("TopRight")
		Alignment.Items.Add("MiddleLeft")
		Alignment.Items.Add("MiddleRight")
		Alignment.Items.Add("BottomLeft")
		Alignment.Items.Add("BottomRight")
		AddHandler Alignment.SelectionChanged, AddressOf Alignment_SelectionChanged
		AddHandler Minimum.TextChanged, AddressOf Minimum_TextChanged
		AddHandler Maximum.TextChanged, AddressOf Maximum_TextChanged
		' Text left unparseable when the user leaves a box is reset then.
		AddHandler Minimum.LostFocus, Sub() Minimum_TextChanged(Minimum, Nothing)
		AddHandler Maximum.LostFocus, Sub() Maximum_TextChanged(Maximum, Nothing)

		' LayoutRoot exists only after InitializeComponent, so the provider is added here rather
		' than where the field is declared.
		LayoutRoot.Children.Add(provider)

		' Don't forget to subscribe to the events for the editors.
		AddHandler ShortDate.ValueChanged, AddressOf Editor_ValueChanged
		AddHandler LongDate.ValueChanged, AddressOf Editor_ValueChanged
		AddHandler FullDateTimePattern.ValueChanged, AddressOf Editor_ValueChanged
		AddHandler CustomFormat.ValueChanged, AddressOf Editor_ValueChanged

		'by default all date time editors will allow values from 1/1/1900 and to 1/1/2100
		Dim max As New DateTime(2100, 1, 1)
		Dim min As New DateTime(1900, 1, 1)
		ShortDate.Minimum = min
		ShortDate.Maximum = max

		LongDate.Minimum = min
		LongDate.Maximum = max

		LongTime.Minimum = min
		LongTime.Maximum = max

		FullDateTimePattern.Minimum = min
		FullDateTimePattern.Maximum = max

		CustomFormat.Minimum = min
		CustomFormat.Maximum = max

		ShortTime.Minimum = min
		ShortTime.Maximum = max

		' The TextChanged handlers are already attached, so these assignments run them once; they
		' parse the text back in the current culture and reassign ShortDate's limits.
		Maximum.Text = max.ToShortDateString()
		Minimum.Text = min.ToShortDateString()


		CultureInfoBox.Items.Add("en-US")
		CultureInfoBox.Items.Add("en-GB")
		CultureInfoBox.Items.Add("he-IL")
		CultureInfoBox.Items.Add("fr-FR")
		CultureInfoBox.Items.Add("de-DE")
		AddHandler CultureInfoBox.SelectionChanged, AddressOf CultureInfoBox_SelectionChanged

		Me.MinHeight = 500
		Me.MinWidth = 735

	End Sub


	Private Sub CultureInfoBox_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
		' The selected item is one of the culture names added in the constructor.
		Dim cultureInfo As New CultureInfo(CultureInfoBox.SelectedItem.ToString())

		Dim d As New DateTimeEditor()
		d.Culture = New CultureInfo("de-DE")

		FullDateTimePattern.Culture = cultureInfo
		ShortTime.Culture = cultureInfo
		LongTime.Culture = cultureInfo
		LongDate.Culture = cultureInfo
		ShortDate.Culture = cultureInfo
		CustomFormat.Culture = cultureInfo
	End Sub

	Private Sub Editor_ValueChanged(sender As Object, e As EventArgs)
		' We need to cast the sender object to DateTimeEditor in order to get access to all editors properties and values
		Dim editor As DateTimeEditor = TryCast(sender, DateTimeEditor)
		If editor Is Nothing Then
			Return
		End If
		' Both bounds are inclusive: a value equal to Minimum or Maximum passes an empty message.
		If editor.Value < editor.Minimum Then
			provider.SetError(editor, "Value is less than the Minimum value")
		ElseIf editor.Value > editor.Maximum Then
			provider.SetError(editor, "Value is greater than the Maximum value!")
		Else
			provider.SetError(editor, "")
		End If
	End Sub

	Private Sub Maximum_TextChanged(sender As Object, e As TextChangedEventArgs)
		Dim res As DateTime
		' TryParse uses the current culture, as ToShortDateString does. Text that does not parse,
		' including an empty box, is replaced by the default once the user is no longer typing in
		' the box; that assignment raises TextChanged again, which then parses.
		If DateTime.TryParse(Maximum.Text, res) Then
			ShortDate.Maximum = res
		ElseIf Not Maximum.IsKeyboardFocused Then
			Dim max As New DateTime(2100, 1, 1)
			Maximum.Text = max.ToShortDateString()
		End If
	End Sub

	Private Sub Minimum_TextChanged(sender As Object, e As TextChangedEventArgs)
		Dim res As DateTime
		If DateTime.TryParse(Minimum.Text, res) Then
			ShortDate.Minimum = res
		ElseIf Not Minimum.IsKeyboardFocused Then
			Dim min As New DateTime(1900, 1, 1)
			Minimum.Text = min.ToShortDateString()
		End If
	End Sub

	Private Sub Alignment_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
		' Case numbers follow the order the items were added in the constructor, so changing one
		' order means changing the other. SelectedIndex -1 falls to Case Else and keeps the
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

	Private Sub RadioButton_Checked(sender As Object, e As RoutedEventArgs)
		' Checked fires for the IsChecked="True" button while the XAML is still loading, before
		' the named fields are assigned; returning then avoids a null reference.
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
