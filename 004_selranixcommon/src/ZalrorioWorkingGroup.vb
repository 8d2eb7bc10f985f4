' Entity class ZalrorioWorkingGroup of the production model (ProductionEntities), the counterpart of YleWorkingGroup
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
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ZalrorioWorkingGroup"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class ZalrorioWorkingGroup
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ZalrorioWorkingGroup object.
    '''</summary>
    '''<param name="zalrorioWorkingGroup_ID">Initial value of ZalrorioWorkingGroup_ID.</param>
    '''<param name="zalrorioLitterarivi_ID">Initial value of ZalrorioLitterarivi_ID.</param>
    '''<param name="zalrorioResourceTitle_ID">Initial value of ZalrorioResourceTitle_ID.</param>
    '''<param name="amount">Initial value of Amount.</param>
    '''<param name="participantPercent">Initial value of ParticipantPercent.</param>
    '''<param name="workingConsumption">Initial value of WorkingConsumption.</param>
    '''<param name="unit">Initial value of Unit.</param>
    Public Shared Function CreateYleWorkingGroup(ByVal zalrorioWorkingGroup_ID As Global.System.Guid, ByVal zalrorioLitterarivi_ID As Integer, ByVal zalrorioResourceTitle_ID As Global.System.Guid, ByVal amount As Integer, ByVal participantPercent As Double, ByVal workingConsumption As Double, ByVal unit As String) As ZalrorioWorkingGroup
        Dim workingGroup As New ZalrorioWorkingGroup()
        workingGroup.ZalrorioWorkingGroup_ID = zalrorioWorkingGroup_ID
        workingGroup.ZalrorioLitterarivi_ID = zalrorioLitterarivi_ID
        workingGroup.ZalrorioResourceTitle_ID = zalrorioResourceTitle_ID
        workingGroup.Amount = amount
        workingGroup.ParticipantPercent = participantPercent
        workingGroup.WorkingConsumption = workingConsumption
        workingGroup.Unit = unit
        Return workingGroup
    End Function

    #End Region

    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioWorkingGroup_ID() As Global.System.Guid
        Get
            Return Me._YleWorkingGroup_ID
        End Get
        Set
            If (Me._YleWorkingGroup_ID <> value) Then
                Me.ReportPropertyChanging("ZalrorioWorkingGroup_ID")
                Me._YleWorkingGroup_ID = StructuralObject.SetValidValue(value, "ZalrorioWorkingGroup_ID")
                Me.ReportPropertyChanged("ZalrorioWorkingGroup_ID")
            End If
        End Set
    End Property
    Private _YleWorkingGroup_ID As Global.System.Guid
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioLitterarivi_ID() As Integer
        Get
            Return Me._YleLitterarivi_ID
        End Get
        Set
            Me.ReportPropertyChanging("ZalrorioLitterarivi_ID")
            Me._YleLitterarivi_ID = StructuralObject.SetValidValue(value, "ZalrorioLitterarivi_ID")
            Me.ReportPropertyChanged("ZalrorioLitterarivi_ID")
        End Set
    End Property
    Private _YleLitterarivi_ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioResourceTitle_ID() As Global.System.Guid
        Get
            Return Me._YleResourceTitle_ID
        End Get
        Set
            Me.ReportPropertyChanging("ZalrorioResourceTitle_ID")
            Me._YleResourceTitle_ID = StructuralObject.SetValidValue(value, "ZalrorioResourceTitle_ID")
            Me.ReportPropertyChanged("ZalrorioResourceTitle_ID")
        End Set
    End Property
    Private _YleResourceTitle_ID As Global.System.Guid
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Amount() As Integer
        Get
            Return Me._Amount
        End Get
        Set
            Me.ReportPropertyChanging("Amount")
            Me._Amount = StructuralObject.SetValidValue(value, "Amount")
            Me.ReportPropertyChanged("Amount")
        End Set
    End Property
    Private _Amount As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ParticipantPercent() As Double
        Get
            Return Me._ParticipantPercent
        End Get
        Set
            Me.ReportPropertyChanging("ParticipantPercent")
            Me._ParticipantPercent = StructuralObject.SetValidValue(value, "ParticipantPercent")
            Me.ReportPropertyChanged("ParticipantPercent")
        End Set
    End Property
    Private _ParticipantPercent As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property WorkingConsumption() As Double
        Get
            Return Me._WorkingConsumption
        End Get
        Set
            Me.ReportPropertyChanging("WorkingConsumption")
            Me._WorkingConsumption = StructuralObject.SetValidValue(value, "WorkingConsumption")
            Me.ReportPropertyChanged("WorkingConsumption")
        End Set
    End Property
    Private _WorkingConsumption As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Unit() As String
        Get
            Return Me._Unit
        End Get
        Set
            Me.ReportPropertyChanging("Unit")
            Me._Unit = StructuralObject.SetValidValue(value, false, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    #End Region

End Class
