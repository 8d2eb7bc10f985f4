' Client copy of a boolean operation result that carries ReturnValue together with HasError and an
' ErrorCode. It is a ComplexObject with data members matching the server contract namespace. Each
' setter skips equal values, then raises DataMemberChanging, validates, stores, and raises
' DataMemberChanged.
Imports System.ServiceModel.DomainServices.Client
Imports System.Runtime.Serialization

Namespace Server

<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server")>
Public NotInheritable Class TCMBooleanResult
    Inherits ComplexObject

    Private _errorCode As ErrorCodeEnum
    Private _hasError As Boolean
    Private _returnValue As Boolean

    <DataMember()>
    Public Property ErrorCode As ErrorCodeEnum
        Get
            Return Me._errorCode
        End Get
        Set(ByVal value As ErrorCodeEnum)
            ' Equal values return early, so reassigning an unchanged code raises no notifications.
            If (Me._errorCode <> value) Then
                Me.RaiseDataMemberChanging("ErrorCode")
                Me.ValidateProperty("ErrorCode", value)
                Me._errorCode = value
                Me.RaiseDataMemberChanged("ErrorCode")
            End If
        End Set
    End Property

    <DataMember()>
    Public Property HasError As Boolean
        Get
            Return Me._hasError
        End Get
        Set(ByVal value As Boolean)
            If (Me._hasError <> value) Then
                Me.RaiseDataMemberChanging("HasError")
                Me.ValidateProperty("HasError", value)
                Me._hasError = value
                Me.RaiseDataMemberChanged("HasError")
            End If
        End Set
    End Property

    <DataMember()>
    Public Property ReturnValue As Boolean
        Get
            Return Me._returnValue
        End Get
        Set(ByVal value As Boolean)
            If (Me._returnValue <> value) Then
                Me.RaiseDataMemberChanging("ReturnValue")
                Me.ValidateProperty("ReturnValue", value)
                Me._returnValue = value
                Me.RaiseDataMemberChanged("ReturnValue")
            End If
        End Set
    End Property
End Class

''' <summary>
''' Implicit values: None is 0 and DuplicateID is 1, so an unset ErrorCode reads as None.
''' </summary>
Public Enum ErrorCodeEnum
    None
    DuplicateID
End Enum
End Namespace
