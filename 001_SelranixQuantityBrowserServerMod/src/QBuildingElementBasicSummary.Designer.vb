Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization


<Serializable(),  _
 DataContract(IsReference:=true),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="QBuildingElementBasicSummary")>  _
Public Class QBuildingElementBasicSummary
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new QBuildingElementBasicSummary object.
    '''</summary>
    '''<param name="project_ID">Initial value of the Project_ID property.</param>
    '''<param name="classCode">Initial value of the ClassCode property.</param>
    '''<param name="classDescription">Initial value of the ClassDescription property.</param>
    '''<param name="code">Initial value of the Code property.</param>
    '''<param name="name">Initial value of the Name property.</param>
    '''<param name="unit">Initial value of the Unit property.</param>
    Public Shared Function CreateQBuildingElementBasicSummary(ByVal project_ID As Integer, ByVal classCode As String, ByVal classDescription As String, ByVal code As String, ByVal name As String, ByVal unit As String) As QBuildingElementBasicSummary
        Dim newSummary As New QBuildingElementBasicSummary()
        newSummary.Project_ID = project_ID
        newSummary.ClassCode = classCode
        newSummary.ClassDescription = classDescription
        newSummary.Code = code
        newSummary.Name = name
        newSummary.Unit = unit
        Return newSummary
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Project_ID() As Integer
        Get
            Return Me._Project_ID
        End Get
        Set
            Me.ReportPropertyChanging("Project_ID")
            Me._Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
            Me.ReportPropertyChanged("Project_ID")
        End Set
    End Property
    Private _Project_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ClassCode() As String
        Get
            Return Me._ClassCode
        End Get
        Set
            If (Me._ClassCode <> Value) Then
                Me.ReportPropertyChanging("ClassCode")
                Me._ClassCode = StructuralObject.SetValidValue(Value, false, "ClassCode")
                Me.ReportPropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _ClassCode As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ClassDescription() As String
        Get
            Return Me._ClassDescription
        End Get
        Set
            Me.ReportPropertyChanging("ClassDescription")
            Me._ClassDescription = StructuralObject.SetValidValue(Value, false, "ClassDescription")
            Me.ReportPropertyChanged("ClassDescription")
        End Set
    End Property
    Private _ClassDescription As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            If (Me._Code <> Value) Then
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(Value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End If
        End Set
    End Property
    Private _Code As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            If (Me._Name <> Value) Then
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(Value, false, "Name")
                Me.ReportPropertyChanged("Name")
            End If
        End Set
    End Property
    Private _Name As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Quantity() As Global.System.Nullable(Of Double)
        Get
            Return Me._Quantity
        End Get
        Set
            Me.ReportPropertyChanging("Quantity")
            Me._Quantity = StructuralObject.SetValidValue(Value, "Quantity")
            Me.ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Unit() As String
        Get
            Return Me._Unit
        End Get
        Set
            If (Me._Unit <> Value) Then
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(Value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End If
        End Set
    End Property
    Private _Unit As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TotalPrice() As Global.System.Nullable(Of Double)
        Get
            Return Me._TotalPrice
        End Get
        Set
            Me.ReportPropertyChanging("TotalPrice")
            Me._TotalPrice = StructuralObject.SetValidValue(Value, "TotalPrice")
            Me.ReportPropertyChanged("TotalPrice")
        End Set
    End Property
    Private _TotalPrice As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TotalHours() As Global.System.Nullable(Of Double)
        Get
            Return Me._TotalHours
        End Get
        Set
            Me.ReportPropertyChanging("TotalHours")
            Me._TotalHours = StructuralObject.SetValidValue(Value, "TotalHours")
            Me.ReportPropertyChanged("TotalHours")
        End Set
    End Property
    Private _TotalHours As Global.System.Nullable(Of Double)
    
    #End Region
    
End Class
