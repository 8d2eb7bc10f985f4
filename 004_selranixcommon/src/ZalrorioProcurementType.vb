' Entity class ZalrorioProcurementType of the production model (ProductionEntities), the counterpart of YleProcurementType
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
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ZalrorioProcurementType"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class ZalrorioProcurementType
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ZalrorioProcurementType object.
    '''</summary>
    '''<param name="zalrorioProcurementType_ID">Initial value of ZalrorioProcurementType_ID.</param>
    '''<param name="code">Initial value of Code.</param>
    '''<param name="zalrorioLitteraNimikkeisto_ID">Initial value of ZalrorioLitteraNimikkeisto_ID.</param>
    Public Shared Function CreateYleProcurementType(ByVal zalrorioProcurementType_ID As Global.System.Guid, ByVal code As String, ByVal zalrorioLitteraNimikkeisto_ID As Integer) As ZalrorioProcurementType
        Dim procurementType As New ZalrorioProcurementType()
        procurementType.ZalrorioProcurementType_ID = zalrorioProcurementType_ID
        procurementType.Code = code
        procurementType.ZalrorioLitteraNimikkeisto_ID = zalrorioLitteraNimikkeisto_ID
        Return procurementType
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioProcurementType_ID() As Global.System.Guid
        Get
            Return Me._YleProcurementType_ID
        End Get
        Set
            If (Me._YleProcurementType_ID <> value) Then
                Me.ReportPropertyChanging("ZalrorioProcurementType_ID")
                Me._YleProcurementType_ID = StructuralObject.SetValidValue(value, "ZalrorioProcurementType_ID")
                Me.ReportPropertyChanged("ZalrorioProcurementType_ID")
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
