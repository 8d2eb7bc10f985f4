' Maps one TCMModel YleResponsibilityTitle row to an Entity Framework EntityObject: a Guid key, a
' Code string that may not be Nothing, and an integer YleLitteraNimikkeisto_ID.
' CreateYleResponsibilityTitle constructs the object and assigns the three values through their
' properties, in the same order as its parameter list. Each property keeps a private backing
' field. Every write passes through StructuralObject.SetValidValue between ReportPropertyChanging
' and ReportPropertyChanged, so the object-state tracking sees the old and new value.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleResponsibilityTitle"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class YleResponsibilityTitle
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleResponsibilityTitle object.
    '''</summary>
    '''<param name="yleResponsibilityTitle_ID">Initial value of YleResponsibilityTitle_ID.</param>
    '''<param name="code">Initial value of Code.</param>
    '''<param name="yleLitteraNimikkeisto_ID">Initial value of YleLitteraNimikkeisto_ID.</param>
    Public Shared Function CreateYleResponsibilityTitle(ByVal yleResponsibilityTitle_ID As Global.System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleResponsibilityTitle
        ' After New, the key is Guid.Empty and Code is Nothing; the caller must use the factory or
        ' set both before saving.
        Dim responsibilityTitle As New YleResponsibilityTitle()
        responsibilityTitle.YleResponsibilityTitle_ID = yleResponsibilityTitle_ID
        ' Code is assigned after the key, so a Nothing code throws with the key already set on an
        ' object that is then discarded.
        responsibilityTitle.Code = code
        responsibilityTitle.YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID
        Return responsibilityTitle
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleResponsibilityTitle_ID() As Global.System.Guid
        Get
            Return Me._YleResponsibilityTitle_ID
        End Get
        Set
            ' Because of this guard, calling the factory with Guid.Empty changes nothing and
            ' raises no events, since the field already holds that value.
            If (Me._YleResponsibilityTitle_ID <> value) Then
                Me.ReportPropertyChanging("YleResponsibilityTitle_ID")
                ' The Guid overload of SetValidValue takes no nullability flag, because a Guid can
                ' never be Nothing.
                Me._YleResponsibilityTitle_ID = StructuralObject.SetValidValue(value, "YleResponsibilityTitle_ID")
                Me.ReportPropertyChanged("YleResponsibilityTitle_ID")
            End If
        End Set
    End Property
    Private _YleResponsibilityTitle_ID As Global.System.Guid
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            ' Code always reports, even for an unchanged string, so assigning the same text still
            ' marks the property as written.
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(value, false, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleLitteraNimikkeisto_ID() As Integer
        Get
            Return Me._YleLitteraNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleLitteraNimikkeisto_ID")
            ' Any Integer, including 0 or a negative number, is accepted; this setter applies no
            ' range check.
            Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "YleLitteraNimikkeisto_ID")
            Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteraNimikkeisto_ID As Integer

    #End Region

End Class
