' Represents one TCMModel YleWorkingGroup row as an Entity Framework EntityObject, with a Guid key
' and seven required values in all. The non-key values are an integer YleLitterarivi_ID, a Guid
' YleResourceTitle_ID, an integer Amount, two Doubles (ParticipantPercent and WorkingConsumption)
' and a Unit string. CreateYleWorkingGroup takes every one of them and assigns them in parameter
' order through the setters. Each setter validates the value and raises change notifications
' around the field write. Only the key setter skips unchanged values; every other property reports
' on each assignment.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleWorkingGroup"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class YleWorkingGroup
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleWorkingGroup object.
    '''</summary>
    '''<param name="yleWorkingGroup_ID">Initial value of YleWorkingGroup_ID.</param>
    '''<param name="yleLitterarivi_ID">Initial value of YleLitterarivi_ID.</param>
    '''<param name="yleResourceTitle_ID">Initial value of YleResourceTitle_ID.</param>
    '''<param name="amount">Initial value of Amount.</param>
    '''<param name="participantPercent">Initial value of ParticipantPercent.</param>
    '''<param name="workingConsumption">Initial value of WorkingConsumption.</param>
    '''<param name="unit">Initial value of Unit.</param>
    Public Shared Function CreateYleWorkingGroup(ByVal yleWorkingGroup_ID As Global.System.Guid, ByVal yleLitterarivi_ID As Integer, ByVal yleResourceTitle_ID As Global.System.Guid, ByVal amount As Integer, ByVal participantPercent As Double, ByVal workingConsumption As Double, ByVal unit As String) As YleWorkingGroup
        ' New leaves both Guids at Guid.Empty, the numbers at 0 and Unit at Nothing; the factory
        ' overwrites all seven.
        Dim workingGroup As New YleWorkingGroup()
        ' With yleWorkingGroup_ID equal to Guid.Empty, the key guard sees no difference, so no
        ' notifications fire for the key.
        workingGroup.YleWorkingGroup_ID = yleWorkingGroup_ID
        workingGroup.YleLitterarivi_ID = yleLitterarivi_ID
        ' This Guid is not the key, so Guid.Empty is stored and reported like any other value.
        workingGroup.YleResourceTitle_ID = yleResourceTitle_ID
        workingGroup.Amount = amount
        workingGroup.ParticipantPercent = participantPercent
        workingGroup.WorkingConsumption = workingConsumption
        ' Unit is assigned last. A Nothing unit throws after the other six values are already set,
        ' and the object is discarded.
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
    Public Property YleWorkingGroup_ID() As Global.System.Guid
        Get
            Return Me._YleWorkingGroup_ID
        End Get
        Set
            ' The equality check applies only to the entity key; assigning the same Guid again
            ' changes nothing.
            If (Me._YleWorkingGroup_ID <> value) Then
                Me.ReportPropertyChanging("YleWorkingGroup_ID")
                Me._YleWorkingGroup_ID = StructuralObject.SetValidValue(value, "YleWorkingGroup_ID")
                Me.ReportPropertyChanged("YleWorkingGroup_ID")
            End If
        End Set
    End Property
    Private _YleWorkingGroup_ID As Global.System.Guid
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleLitterarivi_ID() As Integer
        Get
            Return Me._YleLitterarivi_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleLitterarivi_ID")
            ' Any Integer, including 0 or negatives, passes; this setter does no range or
            ' existence check on the referenced row.
            Me._YleLitterarivi_ID = StructuralObject.SetValidValue(value, "YleLitterarivi_ID")
            Me.ReportPropertyChanged("YleLitterarivi_ID")
        End Set
    End Property
    Private _YleLitterarivi_ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleResourceTitle_ID() As Global.System.Guid
        Get
            Return Me._YleResourceTitle_ID
        End Get
        Set
            ' YleResourceTitle_ID has the same type as the YleResourceTitle key. No navigation
            ' property or lookup in this class ties the two together.
            Me.ReportPropertyChanging("YleResourceTitle_ID")
            Me._YleResourceTitle_ID = StructuralObject.SetValidValue(value, "YleResourceTitle_ID")
            Me.ReportPropertyChanged("YleResourceTitle_ID")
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
            ' Amount reports a change on every write, even when the same number is assigned again.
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
            ' This setter applies no range check to the percentage: 150.0 or -5.0 is passed to
            ' SetValidValue exactly like 50.0.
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
            ' WorkingConsumption behaves like ParticipantPercent; any Double is forwarded without
            ' bounds checking here.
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
            ' False makes Nothing invalid for Unit, matching IsNullable:=false, so every saved row
            ' must carry a unit string.
            Me._Unit = StructuralObject.SetValidValue(value, false, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    #End Region

End Class
