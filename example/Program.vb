''' <summary>
''' Subscribes a console printer, then shows that only changed values notify and forced notification
''' reports known names only.
''' </summary>
Module Program
    Sub Main()
        SubscribeToPropertyChanged(Sub(n, v) Console.WriteLine($"{n} = {v}"))
        vDateProcessStartTime = New DateTime(2026, 12, 15, 8, 0, 0)
        vBoolColaCargada = True
        vBoolColaCargada = True ' unchanged: prints nothing
        ForceNotifyPropertyChanged("vBoolColaCargada")
        ForceNotifyPropertyChanged("NoSuchProperty") ' unknown: prints nothing
    End Sub
End Module
