' Entity class ZalrorioResponsibilityTitle of the production model (ProductionEntities), the counterpart of YleResponsibilityTitle
' under the other table prefix; same shape, own table.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ZalrorioResponsibilityTitle"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class ZalrorioResponsibilityTitle
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ZalrorioResponsibilityTitle object.
    '''</summary>
    '''<param name="zalrorioResponsibilityTitle_ID">Initial value of ZalrorioResponsibilityTitle_ID.</param>
    '''<param name="code">Initial value of Code.</param>
    '''<param name="zalrorioLitteraNimikkeisto_ID">Initial value of ZalrorioLitteraNimikkeisto_ID.</param>
    Public Shared Function CreateYleResponsibilityTitle(ByVal zalrorioResponsibilityTitle_ID As Global.System.Guid, ByVal code As String, ByVal zalrorioLitteraNimikkeisto_ID As Integer) As ZalrorioResponsibilityTitle
        Dim responsibilityTitle As New ZalrorioResponsibilityTitle()
        responsibilityTitle.ZalrorioResponsibilityTitle_ID = zalrorioResponsibilityTitle_ID
        responsibilityTitle.Code = code
        responsibilityTitle.ZalrorioLitteraNimikkeisto_ID = zalrorioLitteraNimikkeisto_ID
        Return responsibilityTitle
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioResponsibilityTitle_ID() As Global.System.Guid
        Get
            Return Me._YleResponsibilityTitle_ID
        End Get
        Set
            If (Me._YleResponsibilityTitle_ID <> value) Then
                Me.ReportPropertyChanging("ZalrorioResponsibilityTitle_ID")
                Me._YleResponsibilityTitle_ID = StructuralObject.SetValidValue(value, "ZalrorioResponsibilityTitle_ID")
                Me.ReportPropertyChanged("ZalrorioResponsibilityTitle_ID")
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
    Public Property ZalrorioLitteraNimikkeisto_ID() As Integer
        Get
            Return Me._YleLitteraNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("ZalrorioLitteraNimikkeisto_ID")
            Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ZalrorioLitteraNimikkeisto_ID")
            Me.ReportPropertyChanged("ZalrorioLitteraNimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteraNimikkeisto_ID As Integer

    #End Region

End Class
