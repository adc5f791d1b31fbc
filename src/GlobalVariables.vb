' Holds module-wide values and notifies subscribers of changes. Setters store through SetIfChanged
' and raise PropertyChanged only when the value differs, while ForceNotifyPropertyChanged re-sends
' a property's current value on demand.
Imports Microsoft.VisualBasic
Imports System
Imports System.Reflection
Public Module GlobalVariables
    Private Delegate Sub PropertyChangedHandler(propertyName As String, propertyValue As Object)

    Private Event PropertyChanged As PropertyChangedHandler

    Private _SubTotalQuantity As Double = 0

    Public Property SubTotalQuantity As Double
        Get
            Return _SubTotalQuantity
        End Get
        Set(value As Double)
            ' Setting 0 when the field is 0 raises nothing; setting 2.5 stores it and raises
            ' ("SubTotalQuantity", 2.5).
            If SetIfChanged(value, _SubTotalQuantity) Then
                RaiseEvent PropertyChanged("SubTotalQuantity", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes value into the ByRef field and returns True only when they differ; two Nothings, or
    ''' Equals returning True, leave the field unchanged.
    ''' </summary>
    Friend Function SetIfChanged(Of T)(value As T, ByRef newValue As T) As Boolean
        Dim result As Boolean
        If value Is Nothing And newValue Is Nothing Then
            result = False
        ElseIf value Is Nothing And newValue IsNot Nothing Then
            newValue = value
            result = True
        ElseIf Not value.Equals(newValue) Then
            newValue = value
            result = True
        Else
            result = False
        End If
        Return result
    End Function

    Friend Sub SubscribeToPropertyChanged(callback As Action(Of String, Object))
        ' Each call adds another handler, so the same callback subscribed twice runs twice per
        ' change.
        AddHandler PropertyChanged, Sub(name As String, value As Object) callback(name, value)
    End Sub

    Friend Sub ForceNotifyPropertyChanged(propertyName As String)
        ' Unknown names match no public Shared property, so nothing is raised.
        Dim prop As PropertyInfo = GetType(GlobalVariables).GetProperty(propertyName, BindingFlags.Static Or BindingFlags.Public)
        If prop IsNot Nothing Then
            RaiseEvent PropertyChanged(propertyName, prop.GetValue(Nothing))
        End If
    End Sub
End Module
