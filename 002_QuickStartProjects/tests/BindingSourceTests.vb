' Tests check how ValueValidation and DataBindingData behave as binding sources: which values they
' accept, which they reject, and which PropertyChanged notices they raise. ValueValidation's three
' text properties are reached by name through reflection, so one Theory covers each of them. Each
' test subscribes a name-collecting handler, sets values, and then compares both the stored text
' and the collected names.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports Xunit

''' <summary>
''' The objects that the Validation and Data Binding demos bind their editors to.
''' </summary>
Public Class BindingSourceTests
    Public Sub New()
        ' xUnit creates a new instance for each test, so every test starts in en-US unless it sets
        ' another culture, as the comma-culture test does.
        CultureInfo.CurrentCulture = New CultureInfo("en-US")
    End Sub

    ''' <summary>
    ''' Listens where a binding does: on the event that implements INotifyPropertyChanged.
    ''' </summary>
    Private Shared Function Notices(ByVal source As INotifyPropertyChanged) As List(Of String)
        Dim names As New List(Of String)()
        ' The lambda captures the list, so it fills as later events fire; subscribing after any
        ' setup records only the changes that follow.
        AddHandler source.PropertyChanged, Sub(sender, e) names.Add(e.PropertyName)
        Return names
    End Function

    Private Shared Function GetText(ByVal validation As ValueValidation, ByVal name As String) As String
        Return CStr(GetType(ValueValidation).GetProperty(name).GetValue(validation))
    End Function

    ''' <summary>
    ''' Reflection wraps a setter's exception in TargetInvocationException; rethrowing the inner one
    ''' lets Assert.Throws(Of ArgumentException) match the setter's own exception and message.
    ''' </summary>
    Private Shared Sub SetText(ByVal validation As ValueValidation, ByVal name As String, ByVal value As String)
        Try
            GetType(ValueValidation).GetProperty(name).SetValue(validation, value)
        Catch e As TargetInvocationException
            Throw e.InnerException
        End Try
    End Sub

    <Theory>
    <InlineData("TextValue", "500")>
    <InlineData("TextValueFixedPoint", "500.25")>
    <InlineData("TextValueCurrency", "$500.25")>
    Public Sub ValidationKeepsAValueInsideTheRangeAndAnnouncesIt(ByVal name As String, ByVal text As String)
        Dim validation As New ValueValidation(100, 1000)
        Dim names As List(Of String) = Notices(validation)

        SetText(validation, name, text)

        Assert.Equal(text, GetText(validation, name))
        ' Exactly one notice is expected, under the name of the property that was set.
        Assert.Equal(New String() {name}, names)
    End Sub

    <Theory>
    <InlineData("TextValue")>
    <InlineData("TextValueFixedPoint")>
    <InlineData("TextValueCurrency")>
    Public Sub ValidationRejectsAValueOutsideTheRangeAndKeepsTheLastValidOne(ByVal name As String)
        Dim validation As New ValueValidation(100, 1000)
        SetText(validation, name, "500")
        ' Subscribing after the valid "500" is set means the list can only gain notices from the
        ' rejected inputs below.
        Dim names As List(Of String) = Notices(validation)

        Assert.Equal("Value is less than the Minimum value!", Assert.Throws(Of ArgumentException)(Sub() SetText(validation, name, "99")).Message)
        ' With en-US grouping, "1,000.01" reads as 1000.01, just above the maximum of 1000.
        Assert.Equal("Value is greater than the Maximum value!", Assert.Throws(Of ArgumentException)(Sub() SetText(validation, name, "1,000.01")).Message)
        Assert.Equal("Value is less than the Minimum value!", Assert.Throws(Of ArgumentException)(Sub() SetText(validation, name, "-500")).Message)
        ' Text that is not a number raises no exception, yet the asserts below show it changes
        ' nothing.
        SetText(validation, name, "not a number")

        Assert.Equal("500", GetText(validation, name))
        Assert.Empty(names)
    End Sub

    <Fact>
    Public Sub CurrencyTextIsReducedToDigitsAndTheSeparator()
        Assert.Equal("1234.50", ValueValidation.GetValueString("$1,234.50", ".", True))
        ' A comma separator is turned into "." in the result, and the other symbols are dropped.
        Assert.Equal("1234.50", ValueValidation.GetValueString("1.234,50 €", ",", True))
        ' False drops the separator too, leaving only digits.
        Assert.Equal("123450", ValueValidation.GetValueString("$1,234.50", ".", False))
        Assert.Equal("-5.00", ValueValidation.GetValueString("-$5.00", ".", True))
    End Sub

    ''' <summary>
    ''' The editors' decimal Value reaches these strings through the binding, which converts it in
    ''' the editors' language (en-US by default), whatever the current culture.
    ''' </summary>
    <Theory>
    <InlineData("TextValue")>
    <InlineData("TextValueFixedPoint")>
    <InlineData("TextValueCurrency")>
    Public Sub ValidationReadsTheBoundValueInACommaCulture(ByVal name As String)
        ' Read with de-DE rules, "12.5" could come out as 125, above the maximum of 100, so the
        ' test passes only if "." is read as the decimal point.
        CultureInfo.CurrentCulture = New CultureInfo("de-DE")
        Dim validation As New ValueValidation(0, 100)

        SetText(validation, name, "12.5")

        Assert.Equal("12.5", GetText(validation, name))
    End Sub

    <Fact>
    Public Sub DataBindingDataAnnouncesEachValueUnderItsOwnName()
        Dim data As New DataBindingData()
        Dim names As List(Of String) = Notices(data)

        data.TextValue = "12.5"
        data.TextValueCurrency = "$7.00"
        data.TextValueDateTime = New DateTime(2020, 2, 29)

        ' Notices arrive in the order the properties were set, one each.
        Assert.Equal(New String() {"TextValue", "TextValueCurrency", "TextValueDateTime"}, names)
        Assert.Equal("12.5", data.TextValue)
        Assert.Equal("$7.00", data.TextValueCurrency)
        Assert.Equal(New DateTime(2020, 2, 29), data.TextValueDateTime)
    End Sub
End Class
