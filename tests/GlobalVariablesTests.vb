' The module's state is global: each test sets values no other test uses and reads only its own list.
Public Class GlobalVariablesTests
    ''' <summary>
    ''' Each call adds another handler that appends "name=value" to the given list, so a test
    ''' records only notifications raised after it subscribes.
    ''' </summary>
    Private Shared Sub Subscribe(seen As List(Of String))
        SubscribeToPropertyChanged(Sub(name, value) seen.Add($"{name}={value}"))
    End Sub

    <Fact>
    Public Sub SubTotalQuantityNotifiesOnlyWhenTheValueChanges()
        Dim seen As New List(Of String)
        Subscribe(seen)
        SubTotalQuantity = 11
        ' Assigning the same value again raises nothing, so one entry is expected; the Double 11
        ' formats as "11".
        SubTotalQuantity = 11
        Assert.Equal(11.0, SubTotalQuantity)
        Assert.Equal({"SubTotalQuantity=11"}, seen)
    End Sub

    <Fact>
    Public Sub SubscribingTwiceDeliversEveryChangeTwice()
        Dim seen As New List(Of String)
        Subscribe(seen)
        ' With two handlers on one list, each change is recorded twice.
        Subscribe(seen)
        SubTotalQuantity = 22
        Assert.Equal({"SubTotalQuantity=22", "SubTotalQuantity=22"}, seen)
    End Sub

    <Fact>
    Public Sub ForceNotifyRaisesTheCurrentValueOfAKnownPropertyOnly()
        ' Set before subscribing, so only the forced notification reports 33.
        SubTotalQuantity = 33
        Dim seen As New List(Of String)
        Subscribe(seen)
        ForceNotifyPropertyChanged("SubTotalQuantity")
        ' An unknown name raises nothing.
        ForceNotifyPropertyChanged("Nope")
        Assert.Equal({"SubTotalQuantity=33"}, seen)
    End Sub

    <Fact>
    Public Sub SetIfChangedWritesAndReportsOnlyAChange()
        Dim number = 1
        Assert.False(SetIfChanged(1, number))
        Assert.True(SetIfChanged(2, number))
        Assert.Equal(2, number)
        Dim text As String = Nothing
        Assert.False(SetIfChanged(Nothing, text))
        Assert.True(SetIfChanged("a", text))
        Assert.Equal("a", text)
        ' Going from "a" to Nothing counts as a change; Nothing over Nothing did not.
        Assert.True(SetIfChanged(Nothing, text))
        Assert.Null(text)
    End Sub
End Class
