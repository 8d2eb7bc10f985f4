' Reads method names off the current call stack. Frame 0 is GetMethodName and frame 1 the public
' wrapper, so index 2 names the wrapper's caller and index 3 that caller's caller.
Imports System.Reflection

Namespace Common.Bus
Public Class SBReflection

    Public Shared Function MyName() As String
        Return GetMethodName(2)
    End Function
    Public Shared Function WhoCalledMe() As String
        Return GetMethodName(3)
    End Function

    Private Shared Function GetMethodName(ByVal vMethodIndex As Integer) As String
        Dim stack As StackTrace = New StackTrace()
        Dim stackFrame As StackFrame = stack.GetFrame(vMethodIndex)
        Dim methodBase As MethodBase = stackFrame.GetMethod()
        Return methodBase.Name
    End Function
End Class
End Namespace
