' Bindable item that pairs a display string with a typed value. Each setter passes its own
' reflected method name, which the base class trims from "set_DisplayText" to "DisplayText" before
' notifying.
Imports System.Reflection.MethodBase

Public Class SBNotifyComboItem(Of MyType) : Inherits NotifyPropertyBase
    Public Property DisplayText() As String
        Get
            Return _DisplayText
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_DisplayText, value, GetCurrentMethod.Name)
        End Set
    End Property
    Private _DisplayText As String
    Public Property Value() As MyType
        Get
            Return _Value
        End Get
        Set(ByVal value As MyType)
            SetValueAndNotify(_Value, value, GetCurrentMethod.Name)
        End Set
    End Property
    Private _Value As MyType
End Class
