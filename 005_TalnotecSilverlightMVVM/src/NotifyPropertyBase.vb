Imports System.ComponentModel

Public MustInherit Class NotifyPropertyBase : Implements INotifyPropertyChanged
#Region "New"
    Protected Sub New()
    End Sub
#End Region

#Region "NotifyPropertyChanged"
    Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub NotifyPropertyChanged(ByVal vPropertyName As String)
        ' Handlers run later on the UI dispatcher, even when called from the UI thread.
        ' RootVisual must already be set.
        Application.Current.RootVisual.Dispatcher.BeginInvoke(Sub()
                                                                  ' The delegate is read once so a handler removed
                                                                  ' meanwhile cannot leave Nothing to invoke.
                                                                  Dim test As PropertyChangedEventHandler = PropertyChangedEvent
                                                                  If test IsNot Nothing Then
                                                                      test.Invoke(Me, New PropertyChangedEventArgs(vPropertyName))
                                                                  End If
                                                              End Sub)

    End Sub

    ''' <summary>
    ''' Compiled only into DEBUG builds, so calls vanish in release.
    ''' </summary>
    <Conditional("DEBUG"), DebuggerStepThrough()> _
    Protected Sub VerifyPropertyName(ByVal vPropertyName As String)
        If Me.GetType().GetProperty(vPropertyName) Is Nothing Then Throw New ArgumentException("Property not found: ", vPropertyName)
    End Sub
#End Region

#Region "Value Setter Helper"
    Protected Function SetValueAndNotify(Of T)(ByRef vOriginalValue As T, ByVal vNewValue As T, ByVal vPropertyName As String) As Boolean
        Return SetValueAndNotify(vOriginalValue, vNewValue, vPropertyName, Nothing)
    End Function

    Protected Function SetValueAndNotify(Of T)(ByRef vOriginalValue As T, ByVal vNewValue As T, ByVal vPropertyName As String, ByVal voExecuteIfChanged As Action) As Boolean
        Dim vrblIsChanged As Boolean
        ' Nothing to Nothing counts as no change and Nothing to a value counts as a change.
        ' Otherwise Equals decides.
        If IsNothing(vOriginalValue) = False Then
            vrblIsChanged = Not (vOriginalValue.Equals(vNewValue))
        ElseIf IsNothing(vNewValue) = True Then
            vrblIsChanged = False
        Else
            vrblIsChanged = True
        End If
        If vrblIsChanged Then
            vOriginalValue = vNewValue
            ' The callback sees the new field value before the notification is queued.
            If Not IsNothing(voExecuteIfChanged) Then voExecuteIfChanged()
            Dim vsProperty As String = vPropertyName
            ' Setters pass their method name, so "set_Value" is reported as "Value".
            If vsProperty.StartsWith("set_") Then vsProperty = vsProperty.Replace("set_", "")
            NotifyPropertyChanged(vsProperty)
        End If
        Return vrblIsChanged
    End Function
#End Region
End Class
