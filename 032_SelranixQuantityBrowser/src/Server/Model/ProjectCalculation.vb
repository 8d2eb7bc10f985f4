' Holds a calculation record on the client, keyed by its Code string, with a Description beside
' it. Both setters follow the same order: compare, announce the change, validate, store, announce
' again. The entity's change tracking is therefore told of each assignment that really alters a
' field.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ProjectCalculation
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the Code value.
    ''' </summary>
    <DataMember(),
     Editable(True),
     Key,
     RoundtripOriginal()>
    Public Property Code() As String
        Get
            Return Me._code
        End Get
        Set(ByVal value As String)
            ' String.Equals here is ordinal and accepts Nothing on either side. Assigning the same
            ' text does nothing, but replacing Nothing with an empty string still counts as a
            ' change.
            If (Not String.Equals(Me._code, value)) Then
                ' Unlike the key setters of the other entities here, this key is Editable(True).
                ' It therefore goes through the data-member changing/changed pair rather than a
                ' bare property notification.
                Me.RaiseDataMemberChanging("Code")
                Me.ValidateProperty("Code", value)
                Me._code = value
                Me.RaiseDataMemberChanged("Code")
            End If
        End Set
    End Property
    Private _code As String

    ''' <summary>
    ''' Gets or sets the Description value.
    ''' </summary>
    <DataMember()>
    Public Property Description() As String
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._description, value)) Then
                Me.RaiseDataMemberChanging("Description")
                Me.ValidateProperty("Description", value)
                Me._description = value
                Me.RaiseDataMemberChanged("Description")
            End If
        End Set
    End Property
    Private _description As String

#End Region

#Region "Extensibility Method Definitions"

#End Region

#Region "Complex Objects"

#End Region

#Region "Foreign Keys"

#End Region

#Region "Identity"

    ''' <summary>
    ''' Returns the value of this object's identifying property(s).
    ''' </summary>
    Public Overrides Function GetIdentity() As Object
        ' Identity is the Code alone, so two instances with equal Code text are the same entity.
        ' An unset Code gives a Nothing identity.
        Return Me._code
    End Function

#End Region

End Class
End Namespace
