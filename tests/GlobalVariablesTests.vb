' The module's state is shared and subscriptions stay: all tests live in this one class so that
' they run one after another, each sets its own starting values and reads only its own subscriber.
Public Class GlobalVariablesTests
    ''' <summary>
    ''' Subscribing the same callback several times makes each notification arrive once per
    ''' subscription.
    ''' </summary>
    Private Function Subscribe(Optional times As Integer = 1) As List(Of String)
        Dim got As New List(Of String)
        Dim callback As Action(Of String, Object) = Sub(n, v) got.Add(n & "=" & v.ToString())
        For i = 1 To times
            SubscribeToPropertyChanged(callback)
        Next
        Return got
    End Function

    <Fact>
    Public Sub ProcessStartTimeNotifiesChangesOnly()
        ' Set before subscribing so the repeated MinValue write below is unchanged and only the
        ' move to t is recorded.
        vDateProcessStartTime = DateTime.MinValue
        Dim got = Subscribe()
        Dim t As New DateTime(2026, 12, 15, 8, 0, 0)
        vDateProcessStartTime = DateTime.MinValue
        vDateProcessStartTime = t
        Assert.Equal(t, vDateProcessStartTime)
        Assert.Equal({"vDateProcessStartTime=" & t.ToString()}, got)
    End Sub

    <Fact>
    Public Sub ColaCargadaNotifiesChangesOnly()
        ' From False, the first True is a change and the second is an equal write that adds
        ' nothing.
        vBoolColaCargada = False
        Dim got = Subscribe()
        vBoolColaCargada = True
        vBoolColaCargada = True
        Assert.True(vBoolColaCargada)
        Assert.Equal({"vBoolColaCargada=True"}, got)
    End Sub

    <Fact>
    Public Sub SubscribingTwiceDeliversTwice()
        vBoolColaCargada = False
        Dim got = Subscribe(times:=2)
        vBoolColaCargada = True
        Assert.Equal({"vBoolColaCargada=True", "vBoolColaCargada=True"}, got)
    End Sub

    <Fact>
    Public Sub ForceNotifySendsCurrentValueOfKnownNamesOnly()
        ' Forcing sends the stored value though nothing changed; the unknown name adds nothing.
        vBoolColaCargada = True
        Dim got = Subscribe()
        ForceNotifyPropertyChanged("vBoolColaCargada")
        ForceNotifyPropertyChanged("NoSuchProperty")
        Assert.Equal({"vBoolColaCargada=True"}, got)
    End Sub

    <Fact>
    Public Sub SetIfChangedStoresAndReportsChanges()
        Dim number = 1
        ' Returns False and keeps the target on an equal value, otherwise stores the new value
        ' into it and returns True.
        Assert.False(SetIfChanged(1, number))
        Assert.True(SetIfChanged(2, number))
        Assert.Equal(2, number)

        ' Nothing against Nothing counts as equal; moving to or from Nothing counts as a change.
        Dim text As String = Nothing
        Assert.False(SetIfChanged(Nothing, text))
        Assert.True(SetIfChanged("a", text))
        Assert.Equal("a", text)
        Assert.True(SetIfChanged(Nothing, text))
        Assert.Null(text)
    End Sub
End Class
