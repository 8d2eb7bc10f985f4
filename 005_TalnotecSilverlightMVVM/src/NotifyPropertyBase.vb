' Base class for bindable objects. Setters pass new values to SetValueAndNotify, which compares
' the value with the backing field, assigns it, runs an optional callback and then raises
' PropertyChanged by name. Each notification is queued on the dispatcher of the application's root
' visual, so handlers run later on the UI thread, after the setter has returned. The property name
' can come from a literal, from the compiler through CallerMemberName, from a lambda expression,
' or from a setter method name whose "set_" prefix is stripped.
Imports System.ComponentModel

Public MustInherit Class NotifyPropertyBase : Implements INotifyPropertyChanged
#Region "New"
    Protected Sub New()
    End Sub
#End Region

#Region "NotifyPropertyChanged"
    Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub NotifyPropertyChanged(ByVal vPropertyName As String)
        ' Requires Application.Current.RootVisual to be set. BeginInvoke returns at once, so the
        ' event fires only after the caller's code has moved on.
        Application.Current.RootVisual.Dispatcher.BeginInvoke(Sub()
                                                                  ' Copies the handler delegate into a local first, so
                                                                  ' the null check and the invoke both use the same
                                                                  ' delegate.
                                                                  Dim test As PropertyChangedEventHandler = PropertyChangedEvent
                                                                  If test IsNot Nothing Then
                                                                      test.Invoke(Me, New PropertyChangedEventArgs(vPropertyName))
                                                                  End If
                                                              End Sub)

    End Sub

    ''' <summary>
    ''' Calls to this method are dropped from builds that lack the DEBUG symbol. The lookup uses the
    ''' runtime type, so it also finds properties declared on subclasses.
    ''' </summary>
    <Conditional("DEBUG"), DebuggerStepThrough()> _
    Protected Sub VerifyPropertyName(ByVal vPropertyName As String)
        If Me.GetType().GetProperty(vPropertyName) Is Nothing Then Throw New ArgumentException("Property not found: ", vPropertyName)
    End Sub
#End Region

#Region "Value Setter Helper"
    ''' <summary>
    ''' The name of the property whose getter or setter calls this.
    ''' </summary>
    Protected Function GetPropertyName(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal vPropertyName As String = Nothing) As String
        Return vPropertyName
    End Function

    ''' <summary>
    ''' Notifies the property that the expression reads, e.g. NotifyPropertyChanged(Function() Name).
    ''' </summary>
    Protected Sub NotifyPropertyChanged(Of T)(ByVal voProperty As System.Linq.Expressions.Expression(Of Func(Of T)))
        ' The lambda body must be a plain member access, such as Function() Name. Any other body
        ' makes the DirectCast throw an InvalidCastException.
        NotifyPropertyChanged(DirectCast(voProperty.Body, System.Linq.Expressions.MemberExpression).Member.Name)
    End Sub

    ''' <summary>
    ''' Setter form without a name: the calling property's name is used.
    ''' </summary>
    Protected Function SetValueAndNotify(Of T)(ByRef vOriginalValue As T, ByVal vNewValue As T, Optional ByVal voExecuteIfChanged As Action = Nothing, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal vPropertyName As String = Nothing) As Boolean
        Return SetValueAndNotify(vOriginalValue, vNewValue, vPropertyName, voExecuteIfChanged)
    End Function

    Protected Function SetValueAndNotify(Of T)(ByRef vOriginalValue As T, ByVal vNewValue As T, ByVal vPropertyName As String) As Boolean
        Return SetValueAndNotify(vOriginalValue, vNewValue, vPropertyName, Nothing)
    End Function

    Protected Function SetValueAndNotify(Of T)(ByRef vOriginalValue As T, ByVal vNewValue As T, ByVal vPropertyName As String, ByVal voExecuteIfChanged As Action) As Boolean
        Dim vrblIsChanged As Boolean
        ' Change test: a non-Nothing original is compared with Equals. If both values are Nothing,
        ' the value counts as unchanged. If Nothing is replaced by a value, it counts as changed.
        ' For example, setting "a" to "a" returns False and raises nothing.
        If IsNothing(vOriginalValue) = False Then
            vrblIsChanged = Not (vOriginalValue.Equals(vNewValue))
        ElseIf IsNothing(vNewValue) = True Then
            vrblIsChanged = False
        Else
            vrblIsChanged = True
        End If
        If vrblIsChanged Then
            vOriginalValue = vNewValue
            ' Runs after the field already holds the new value, but before the notification is
            ' queued.
            If Not IsNothing(voExecuteIfChanged) Then voExecuteIfChanged()
            Dim vsProperty As String = vPropertyName
            ' Reflected setter names look like "set_DisplayText". Stripping the prefix gives
            ' "DisplayText", which is the name that bindings watch.
            If vsProperty.StartsWith("set_") Then vsProperty = vsProperty.Substring("set_".Length)
            NotifyPropertyChanged(vsProperty)
        End If
        Return vrblIsChanged
    End Function
#End Region
End Class
