' Represents one TCMModel YleProcurementType row as an Entity Framework EntityObject, keyed by a
' Guid and holding a Code string and an integer YleLitteraNimikkeisto_ID. CreateYleProcurementType
' fills a new instance through the public setters rather than the private fields. That way the
' factory's writes get the same SetValidValue checks and change reports as later edits. Each
' setter brackets the field write with ReportPropertyChanging and ReportPropertyChanged, using the
' property's EDM name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleProcurementType"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class YleProcurementType
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleProcurementType object.
    '''</summary>
    '''<param name="yleProcurementType_ID">Initial value of YleProcurementType_ID.</param>
    '''<param name="code">Initial value of Code.</param>
    '''<param name="yleLitteraNimikkeisto_ID">Initial value of YleLitteraNimikkeisto_ID.</param>
    Public Shared Function CreateYleProcurementType(ByVal yleProcurementType_ID As Global.System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleProcurementType
        ' New leaves the key at Guid.Empty, Code at Nothing and the integer at 0 until the setters
        ' below assign them.
        Dim procurementType As New YleProcurementType()
        procurementType.YleProcurementType_ID = yleProcurementType_ID
        ' Passing Nothing for code throws here, because the Code setter declares the string
        ' non-nullable; the half-built object is then never returned.
        procurementType.Code = code
        procurementType.YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID
        Return procurementType
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleProcurementType_ID() As Global.System.Guid
        Get
            Return Me._YleProcurementType_ID
        End Get
        Set
            ' Only the key setter compares first, so assigning the value already held, for example
            ' Guid.Empty on a fresh object, raises no notifications.
            If (Me._YleProcurementType_ID <> value) Then
                Me.ReportPropertyChanging("YleProcurementType_ID")
                Me._YleProcurementType_ID = StructuralObject.SetValidValue(value, "YleProcurementType_ID")
                Me.ReportPropertyChanged("YleProcurementType_ID")
            End If
        End Set
    End Property
    Private _YleProcurementType_ID As Global.System.Guid
    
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
            ' Unlike the key, Code reports a change on every assignment, even when the new string
            ' equals the old one.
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
            ' The same name string goes to both report calls and to SetValidValue, and it must
            ' match the property name in the model for change reporting to find the member.
            Me.ReportPropertyChanging("YleLitteraNimikkeisto_ID")
            Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "YleLitteraNimikkeisto_ID")
            Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
        End Set
    End Property
    Private _YleLitteraNimikkeisto_ID As Integer

    #End Region

End Class
