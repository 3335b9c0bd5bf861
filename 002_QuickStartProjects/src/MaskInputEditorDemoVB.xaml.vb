' A WPF window that shows several mask editors and logs their value events in the Events list. A
' ValueChanging event clears the list and writes the new and last values. A ValueChanged event
' appends one line, so the list holds only the lines since the last ValueChanging. A combo box
' picks one prompt character for all the editors at once.
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports VIBlend.WPF.Controls

Partial Public Class MaskInputEditorDemoVB
    Inherits Window
    ''' <summary>
    ''' Removes the window's content from its logical tree so the same element can be given another
    ''' parent.
    ''' </summary>
    Public Sub DetachContent()
        Me.RemoveLogicalChild(Me.Content)
    End Sub


    Public Sub New()
        InitializeComponent() 
    End Sub

    Private Sub Numeric_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim maskEditor As MaskEditor = TryCast(sender, MaskEditor)
        Events.Items.Add("ValueChanged: " & maskEditor.Value)
    End Sub

    Private Sub Numeric_ValueChanging(ByVal sender As System.Object, ByVal e As CancelEventArgs)
        Dim maskEditor As MaskEditor = TryCast(sender, MaskEditor)
        Events.Items.Clear()
        ' LastValue gives the value before the change, so the entry shows both sides, for example
        ' New on one line and Old on the next.
        Events.Items.Add("ValueChanging: " & vbLf & "New:" & maskEditor.Value + vbLf & "Old:" & maskEditor.LastValue)
    End Sub

    Private Sub ComboBox_SelectionChanged(ByVal sender As System.Object, ByVal e As SelectionChangedEventArgs)
        ' Indexes 0 to 4 map to _, ?, ^, * and +; any other index, such as -1 when nothing is
        ' selected, leaves the prompt characters as they are.
        Select Case Prompt.SelectedIndex
            Case 0
                SetPromptChar("_"c)
                Exit Select
            Case 1
                SetPromptChar("?"c)
                Exit Select
            Case 2
                SetPromptChar("^"c)
                Exit Select
            Case 3
                SetPromptChar("*"c)
                Exit Select
            Case 4
                SetPromptChar("+"c)
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Keeps all eight mask editors on the same placeholder character.
    ''' </summary>
    Private Sub SetPromptChar(ByVal promptChar As Char)
        Numeric.PromptChar = promptChar
        Phone.PromptChar = promptChar
        DateTime.PromptChar = promptChar
        [Date].PromptChar = promptChar
        TIMEUS.PromptChar = promptChar
        TIMEEU.PromptChar = promptChar
        Zip.PromptChar = promptChar
        SSN.PromptChar = promptChar
    End Sub
End Class
