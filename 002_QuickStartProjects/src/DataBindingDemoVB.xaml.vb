' A WPF window binds a currency editor, a number editor and a date-time editor to one shared
' DataBindingData instance, and copies the bound values into text labels whenever an editor
' reports a change. The constructor seeds the data, fills the date label, hooks each editor's
' PropertyChanged, and only then makes the data the DataContext of LayoutRoot. Radio buttons set
' the spin mode of the number and currency editors together.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports VIBlend.WPF.Controls

Partial Public Class DataBindingDemoVB
    Inherits System.Windows.Window
    Public Sub New()
        InitializeComponent()
        ' Both values are set before the DataContext is assigned, so the bindings read them as
        ' their first values.
        data.TextValueCurrency = "999.99"
        data.TextValue = "999.99"
        ' Nothing has set the date yet, so this shows the default DateTime value.
        DateTimeDataItem.Text = "DateTime Editor data item: " + data.TextValueDateTime.ToShortDateString()
        ' The editors are cast to InputBase to reach the PropertyChanged event they share.
        AddHandler CType(CurrencyEditor, InputBase).PropertyChanged, AddressOf CurrencyEditor_PropertyChanged
        AddHandler CType(NumberEditor, InputBase).PropertyChanged, AddressOf NumberEditor_PropertyChanged
        AddHandler DateTimeEditor.PropertyChanged, AddressOf DateTimeEditor_PropertyChanged
        LayoutRoot.DataContext = data
    End Sub
    Private Sub DateTimeEditor_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' The label is read from the data object, not from the editor, so it shows what the
        ' binding has written back.
        If e.PropertyName = "Value" Then
            DateTimeDataItem.Text = "DateTime Editor data item: " + data.TextValueDateTime.ToShortDateString()
        End If
    End Sub
    Private Sub NumberEditor_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        If e.PropertyName = "TextValue" Then
            ValueDataItem.Text = "Number Editor data item: " + data.TextValue
        End If
    End Sub
    Private Sub CurrencyEditor_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        If e.PropertyName = "TextValue" Then
            CurrencyDataItem.Text = "Currency Editor data item: " + data.TextValueCurrency
        End If
    End Sub
    Private data As New DataBindingData()

    Private Sub RadioButton_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Checked can fire while the XAML is still loading, before the None button is assigned.
        If None Is Nothing Then
            Return
        End If
        ' The first checked button in this order decides the mode for both editors. If no button
        ' is checked, the spin types stay as they were.
        If None.IsChecked.Value Then
            CType(NumberEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.None
            CType(CurrencyEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.None
        ElseIf Digit.IsChecked.Value Then
            CType(NumberEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.Digit
            CType(CurrencyEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.Digit
        ElseIf DigitWithWrap.IsChecked.Value Then
            CType(NumberEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
            CType(CurrencyEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.DigitWithWrap
        ElseIf ValueBeforeDigit.IsChecked.Value Then
            CType(NumberEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
            CType(CurrencyEditor, InputBase).SpinType = VIBlend.WPF.Controls.SpinType.ValueBeforeDigit
        End If
    End Sub

End Class
Public Class DataBindingData
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' The backing field `data` is declared further down in this class.
    ''' </summary>
    Public Property TextValueDateTime() As DateTime
        Get
            Return data
        End Get
        Set(ByVal value As DateTime)
            data = value
            OnPropertyChanged("TextValueDateTime")
        End Set
    End Property
    Private textValueCurrencyField As String
    Public Property TextValueCurrency() As String
        Get
            Return textValueCurrencyField
        End Get
        Set(ByVal value As String)
            textValueCurrencyField = value
            OnPropertyChanged("TextValueCurrency")
        End Set
    End Property
    Private textValueField As String
    Public Property TextValue() As String
        Get
            Return textValueField
        End Get
        Set(ByVal value As String)
            textValueField = value
            OnPropertyChanged("TextValue")
        End Set
    End Property
    Private data As DateTime



    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub OnPropertyChanged(ByVal name As String)
        ' The event is raised only when something has subscribed, such as a WPF binding.
        If Not PropertyChangedEvent Is Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End If
    End Sub

End Class
