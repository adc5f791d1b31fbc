' Prints each notification; a numeric argument sets SubTotalQuantity, any other word is force-notified.
Module Program
    Sub Main(args As String())
        SubscribeToPropertyChanged(Sub(name, value) Console.WriteLine($"{name} = {value}"))
        For Each arg In args
            Dim number As Double
            If Double.TryParse(arg, number) Then
                SubTotalQuantity = number
            Else
                ForceNotifyPropertyChanged(arg)
            End If
        Next
    End Sub
End Module
