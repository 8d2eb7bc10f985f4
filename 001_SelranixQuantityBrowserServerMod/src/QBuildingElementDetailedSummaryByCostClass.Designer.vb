Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


<Serializable(),  _
 DataContract(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QBuildingElementDetailedSummaryByCostClass")>  _
Public Class QBuildingElementDetailedSummaryByCostClass
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new QBuildingElementDetailedSummaryByCostClass object.
    '''</summary>
    '''<param name="buildingElement_ID">Initial value of the BuildingElement_ID property.</param>
    '''<param name="locationCode">Initial value of the LocationCode property.</param>
    '''<param name="costClassCode">Initial value of the CostClassCode property.</param>
    Public Shared Function CreateQBuildingElementDetailedSummaryByCostClass(ByVal buildingElement_ID As Integer, ByVal locationCode As String, ByVal costClassCode As String) As QBuildingElementDetailedSummaryByCostClass
        Dim newSummary As New QBuildingElementDetailedSummaryByCostClass()
        newSummary.BuildingElement_ID = buildingElement_ID
        newSummary.LocationCode = locationCode
        newSummary.CostClassCode = costClassCode
        Return newSummary
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Project_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Project_ID
        End Get
        Set
            Me.ReportPropertyChanging("Project_ID")
            Me._Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
            Me.ReportPropertyChanged("Project_ID")
        End Set
    End Property
    Private _Project_ID As Global.System.Nullable(Of Integer)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property BuildingElement_ID() As Integer
        Get
            Return Me._BuildingElement_ID
        End Get
        Set
            If (Me._BuildingElement_ID <> Value) Then
                Me.ReportPropertyChanging("BuildingElement_ID")
                Me._BuildingElement_ID = StructuralObject.SetValidValue(Value, "BuildingElement_ID")
                Me.ReportPropertyChanged("BuildingElement_ID")
            End If
        End Set
    End Property
    Private _BuildingElement_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property LocationCode() As String
        Get
            Return Me._LocationCode
        End Get
        Set
            If (Me._LocationCode <> Value) Then
                Me.ReportPropertyChanging("LocationCode")
                Me._LocationCode = StructuralObject.SetValidValue(Value, false, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End If
        End Set
    End Property
    Private _LocationCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property CostClassCode() As String
        Get
            Return Me._CostClassCode
        End Get
        Set
            If (Me._CostClassCode <> Value) Then
                Me.ReportPropertyChanging("CostClassCode")
                Me._CostClassCode = StructuralObject.SetValidValue(Value, false, "CostClassCode")
                Me.ReportPropertyChanged("CostClassCode")
            End If
        End Set
    End Property
    Private _CostClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CostClassLabor() As Global.System.Nullable(Of Short)
        Get
            Return Me._CostClassLabor
        End Get
        Set
            Me.ReportPropertyChanging("CostClassLabor")
            Me._CostClassLabor = StructuralObject.SetValidValue(Value, "CostClassLabor")
            Me.ReportPropertyChanged("CostClassLabor")
        End Set
    End Property
    Private _CostClassLabor As Global.System.Nullable(Of Short)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TotalPriceIncSoc() As Global.System.Nullable(Of Double)
        Get
            Return Me._TotalPriceIncSoc
        End Get
        Set
            Me.ReportPropertyChanging("TotalPriceIncSoc")
            Me._TotalPriceIncSoc = StructuralObject.SetValidValue(Value, "TotalPriceIncSoc")
            Me.ReportPropertyChanged("TotalPriceIncSoc")
        End Set
    End Property
    Private _TotalPriceIncSoc As Global.System.Nullable(Of Double)
    
    #End Region
    
End Class
