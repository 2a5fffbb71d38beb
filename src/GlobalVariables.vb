' Keeps process-wide state values that notify listeners when they change. Each property setter
' stores its value through SetIfChanged and raises PropertyChanged only when the stored value
' actually differs. Callers register with SubscribeToPropertyChanged. ForceNotifyPropertyChanged
' re-sends a property's current value without changing it.
Imports System
Public Module GlobalVariables

    Private Delegate Sub PropertyChangedHandler(propertyName As String, propertyValue As Object)
    Private Event PropertyChanged As PropertyChangedHandler
    ''' <summary>
    ''' Nothing here gives DateTime's default value, DateTime.MinValue.
    ''' </summary>
    Dim _vDateProcessStartTime As DateTime = Nothing ' Hora/fecha de inicio de proceso, se carga con stop GET de DB catalog "TECNICO" para ultimo proceso ejecutado, valor en 1
    Dim _vBoolColaCargada As Boolean = False

    Public Property vDateProcessStartTime As DateTime
        Get
            Return _vDateProcessStartTime
        End Get
        Set(value As DateTime)
            If SetIfChanged(value, _vDateProcessStartTime) Then
                RaiseEvent PropertyChanged("vDateProcessStartTime", value)
            End If
        End Set
    End Property

    Public Property vBoolColaCargada As Boolean
        Get
            Return _vBoolColaCargada
        End Get
        Set(value As Boolean)
            If SetIfChanged(value, _vBoolColaCargada) Then
                RaiseEvent PropertyChanged("vBoolColaCargada", value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns True only when storedValue was overwritten. Equality uses Equals, so assigning an
    ''' equal value raises no event.
    ''' </summary>
    Friend Function SetIfChanged(Of T)(value As T, ByRef storedValue As T) As Boolean
        If value Is Nothing And storedValue Is Nothing Then Return False
        If value Is Nothing And storedValue IsNot Nothing Then
            storedValue = value
            Return True
        End If
        If Not value.Equals(storedValue) Then
            storedValue = value
            Return True
        End If
        Return False
    End Function

    Friend Sub SubscribeToPropertyChanged(callback As Action(Of String, Object))
        ' Each call adds a new handler, so a callback subscribed twice is called twice per change.
        AddHandler PropertyChanged, Sub(n, v) callback(n, v)
    End Sub

    Friend Sub ForceNotifyPropertyChanged(propertyName As String)
        ' Only public shared properties match. An unknown name raises nothing.
        Dim pi = GetType(GlobalVariables).GetProperty(propertyName, Reflection.BindingFlags.Public Or
          Reflection.BindingFlags.Static)
        If pi IsNot Nothing Then
            RaiseEvent PropertyChanged(propertyName, pi.GetValue(Nothing))
        End If
    End Sub

End Module
