' A window that hosts a numeric spin editor, logs its change events in a list, and has two buttons
' that step the editor's edit history back and forward. Event handlers are attached only once the
' editor has loaded. The start value is assigned before they are attached, so that first
' assignment cannot reach them or add log entries.
Imports System.Windows.Markup
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Animation

Partial Public Class UndoRedoDemoVB
    Inherits Window
    Public Sub New()
        Me.InitializeComponent()
        AddHandler Me.NumberEditor.Loaded, AddressOf SpinBox_Loaded

    End Sub
    Public Sub DetachContent()
        ' detach the content from the window
        Me.RemoveLogicalChild(Me.Content)
    End Sub
    Private Sub SpinBox_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.NumberEditor.Value = 1000

        If Me.NumberEditor IsNot Nothing Then
            AddHandler Me.NumberEditor.ValueChanging, AddressOf Editor_ValueChanging
            AddHandler Me.NumberEditor.ValueChanged, AddressOf Editor_ValueChanged
        End If
        Me.NumberEditor.SpinType = VIBlend.WPF.Controls.SpinType.HorizontalLightOffice
    End Sub


    Private Sub Editor_ValueChanged(ByVal sender As Object, ByVal args As VIBlend.WPF.Controls.ValueChangedEditorEventArgs)
        Me.Events.Items.Add("ValueChanged: " & args.Value)
    End Sub


    Private Sub Editor_ValueChanging(ByVal sender As Object, ByVal args As VIBlend.WPF.Controls.ValueChangingEditorEventArgs)
        ' Clearing on each ValueChanging means the list only ever holds entries logged since the
        ' most recent change began.
        Me.Events.Items.Clear()
        Me.Events.Items.Add("ValueChanging: " & Me.NumberEditor.LastValue)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.NumberEditor.Redo()
    End Sub

    Private Sub Button_Click_1(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.NumberEditor.Undo()
    End Sub
End Class
