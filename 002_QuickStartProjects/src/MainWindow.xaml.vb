' Hosts a bar of navigation toggle buttons and a content grid that shows the root visual of one
' demo window at a time. The constructor hooks every navigation button's Click so that clicking
' the selected button does not deselect it. When a button becomes checked, the other buttons are
' unchecked. The button's Tag then picks a demo, whose RootVisual is detached and appended to
' ContentArea while the existing children are hidden by opacity. Tag "0" shows the original
' children again. Before another demo is shown, ClearContent removes the previous visual and
' recreates all demo windows. isValidDemo records whether a demo visual is currently appended.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class MainWindow
	Inherits System.Windows.Window
    ''' <summary>
    ''' True while a demo visual sits as the last child of ContentArea, which tells
    ''' WelcomeBtn_Checked that ClearContent must remove it before anything else is shown.
    ''' </summary>
    Dim isValidDemo As Boolean = False
    ''' <summary>
    ''' Each demo window is used only as a source of its RootVisual. ClearContent replaces all seven
    ''' instances after every switch, so the next selection starts from new windows.
    ''' </summary>
    Dim overViewDemo As OverviewDemoVB = New OverviewDemoVB
    Dim dataBindingDemo As DataBindingDemoVB = New DataBindingDemoVB
    Dim errorProviderDemo As ErrorProviderDemoVB = New ErrorProviderDemoVB
    Dim validationDemo As ValidationDemoVB = New ValidationDemoVB
    Dim dateTimeDemo As DateTimeEditorDemoVB = New DateTimeEditorDemoVB
    Dim maskInputDemo As MaskInputEditorDemoVB = New MaskInputEditorDemoVB
    Dim undoRedoDemo As UndoRedoDemoVB = New UndoRedoDemoVB
    Public Sub New()
        Me.InitializeComponent()
		
        ' NavigationRoot must hold only ToggleButtons, because each child is cast to that type by
        ' this loop.
        For Each el As System.Windows.Controls.Primitives.ToggleButton In Me.NavigationRoot.Children
            AddHandler el.Click, AddressOf currentElement_Click
        Next
    End Sub
    ''' <summary>
    ''' A click on an already-checked ToggleButton flips it to False, and setting it back to True
    ''' here keeps the current page selected.
    ''' </summary>
    Private Sub currentElement_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim currentElement As System.Windows.Controls.Primitives.ToggleButton = TryCast(sender, System.Windows.Controls.Primitives.ToggleButton)
        ' The IsNot Nothing test leaves a three-state button in its indeterminate state untouched.
        If currentElement.IsChecked IsNot Nothing AndAlso Not CBool(currentElement.IsChecked) Then
            currentElement.IsChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only when isValidDemo is True. It fades every child to the given opacity and drops the
    ''' last child, which is the demo visual appended by WelcomeBtn_Checked. It then closes and
    ''' recreates every demo window.
    ''' </summary>
    Private Sub ClearContent(ByVal opacity As Double)
        ' Resets the content area to an opaque white background before the next page is laid on
        ' it.
        Me.ContentArea.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 255, 255, 255))
        For Each el As FrameworkElement In Me.ContentArea.Children
            el.Opacity = opacity
        Next
        ' Requires at least one child, since with none Count - 1 is -1 and RemoveAt throws.
        Me.ContentArea.Children.RemoveAt(Me.ContentArea.Children.Count - 1)
        ' Only these two demos expose ClearProvider, and it runs on the outgoing instances before
        ' they are closed and replaced.
        If Not Me.errorProviderDemo Is Nothing Then Me.errorProviderDemo.ClearProvider()
        If Not Me.dateTimeDemo Is Nothing Then Me.dateTimeDemo.ClearProvider()
        ' The old instances are closed, so they no longer stay registered with the application.
        For Each demo As Window In New Window() {Me.overViewDemo, Me.dataBindingDemo, Me.errorProviderDemo, Me.validationDemo, Me.dateTimeDemo, Me.maskInputDemo, Me.undoRedoDemo}
            demo.Close()
        Next
        ' All seven demos are recreated, whichever one was shown, so every later selection works
        ' on a new window.
        Me.overViewDemo = New OverviewDemoVB
        Me.dataBindingDemo = New DataBindingDemoVB
        Me.errorProviderDemo = New ErrorProviderDemoVB
        Me.validationDemo = New ValidationDemoVB
        Me.dateTimeDemo = New DateTimeEditorDemoVB
        Me.maskInputDemo = New MaskInputEditorDemoVB
        Me.undoRedoDemo = New UndoRedoDemoVB
    End Sub
    ''' <summary>
    ''' Works like a radio group: it returns unless the sender is now checked, unchecks every other
    ''' navigation button, then picks content by Tag. Example: with demo "2" shown and the button
    ''' tagged "4" checked, isValidDemo is True, so ClearContent(0) removes the data-binding visual
    ''' and rebuilds all demos. The new error-provider demo's RootVisual is then appended.
    ''' </summary>
    Private Sub WelcomeBtn_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim currentElement As System.Windows.Controls.Primitives.ToggleButton = TryCast(sender, System.Windows.Controls.Primitives.ToggleButton)
        If Not CBool(currentElement.IsChecked) Then Return
        For Each el As System.Windows.Controls.Primitives.ToggleButton In Me.NavigationRoot.Children
            If Not el Is currentElement Then
                el.IsChecked = False
            End If
        Next

        ' A button without a Tag only changes the selection. The ContentArea test skips a Checked
        ' event raised before the named grid has been assigned, such as one raised while
        ' InitializeComponent is still loading.
        If CBool(currentElement.IsChecked) AndAlso Not currentElement.Tag Is Nothing Then
            If Not Me.ContentArea Is Nothing Then
                ' Must run before isValidDemo is set again, because it relies on the previous
                ' demo's visual still being the last child.
                If Me.isValidDemo = True Then ClearContent(0)
                Me.isValidDemo = True
                If currentElement.Tag.ToString.Equals("1") Then
                    ' DetachContent is called before RootVisual is added to ContentArea, since a
                    ' WPF element can have only one logical parent.
                    Me.overViewDemo.Owner = Me
                    Me.overViewDemo.DetachContent()
                    ' The existing children are hidden rather than removed, so Tag "0" can bring
                    ' them back by restoring opacity.
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    ' Lets the visual span 13 rows and 2 columns from the top row of ContentArea,
                    ' aligned to the top.
                    Me.overViewDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.overViewDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.overViewDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.overViewDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    ' Appended last, which is exactly the child ClearContent removes on the next
                    ' switch.
                    Me.ContentArea.Children.Add(Me.overViewDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("2") Then
                    ' Tags "2" to "7" repeat the Tag "1" steps for their own demo, with "5" mapped
                    ' to undo-redo and "6" to date-time.
                    Me.dataBindingDemo.Owner = Me
                    Me.dataBindingDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.dataBindingDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.dataBindingDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.dataBindingDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.dataBindingDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.dataBindingDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("3") Then
                    Me.validationDemo.Owner = Me
                    Me.validationDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.validationDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.validationDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.validationDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.validationDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.validationDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("4") Then
                    Me.errorProviderDemo.Owner = Me
                    Me.errorProviderDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.errorProviderDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.errorProviderDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.errorProviderDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.errorProviderDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.errorProviderDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("5") Then
                    Me.undoRedoDemo.Owner = Me
                    Me.undoRedoDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.undoRedoDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.undoRedoDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.undoRedoDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.undoRedoDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.undoRedoDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("6") Then
                    Me.dateTimeDemo.Owner = Me
                    Me.dateTimeDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.dateTimeDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.dateTimeDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.dateTimeDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.dateTimeDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.dateTimeDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("7") Then
                    Me.maskInputDemo.Owner = Me
                    Me.maskInputDemo.DetachContent()
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 0
                    Next
                    Me.maskInputDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13)
                    Me.maskInputDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2)
                    Me.maskInputDemo.RootVisual.SetValue(Grid.RowProperty, 0)
                    Me.maskInputDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top
                    Me.ContentArea.Children.Add(Me.maskInputDemo.RootVisual)
                ElseIf currentElement.Tag.ToString.Equals("0") Then
                    ' Any demo visual was already removed by ClearContent above. Clearing
                    ' isValidDemo stops the next switch from removing a child that is not a demo.
                    For Each el As FrameworkElement In Me.ContentArea.Children
                        el.Opacity = 1
                    Next
                    Me.isValidDemo = False
                End If
            End If
        End If


    End Sub
End Class
