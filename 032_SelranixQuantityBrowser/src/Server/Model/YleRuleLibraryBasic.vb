' Holds a client-side entity with a name and an integer ID. The ID is both the single key and the
' identity object. Its setters follow the same compare, validate, write and notify order as the
' name.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class YleRuleLibraryBasic
        Inherits Entity
        
        Private _name As String
        
        Private _yleRuleLibraryID As Integer
        
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If Not (String.Equals(Me._name, value)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Display orders place the ID before Name in generated displays. Editable allows it to be
        ''' set only initially.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Display(Order:=0),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property YleRuleLibraryID() As Integer
            Get
                Return Me._yleRuleLibraryID
            End Get
            Set
                If Not (Me._yleRuleLibraryID = value) Then
                    Me.ValidateProperty("YleRuleLibraryID", value)
                    Me._yleRuleLibraryID = value
                    Me.RaisePropertyChanged("YleRuleLibraryID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the boxed integer itself because the key is a single value. A never-assigned ID
        ''' returns 0, so all such instances share identity 0.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._yleRuleLibraryID
        End Function
    End Class
End Namespace
