Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient

Namespace TCMBudgetModel
    
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="BuildingElementComponent1"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Partial Public Class BuildingElementComponent1
        Inherits EntityObject
        
        #Region "Factory Method"
        
        Public Shared Function CreateBuildingElementComponent1(ByVal buildingElementComponentID As Integer, ByVal buildingElementID As Integer, ByVal menekki As Double, ByVal kaava As String, ByVal maaraRivi_ID As Integer, ByVal maaraLahde As Short, ByVal archiCAD As Short) As BuildingElementComponent1
            Return New BuildingElementComponent1() With {.BuildingElementComponentID = buildingElementComponentID, .BuildingElementID = buildingElementID, .Menekki = menekki, .Kaava = kaava, .MaaraRivi_ID = maaraRivi_ID, .MaaraLahde = maaraLahde, .ArchiCAD = archiCAD}
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElementComponentID() As Integer
            Get
                Return Me._BuildingElementComponentID
            End Get
            Set
                If (Me._BuildingElementComponentID <> value) Then
                    Me.ReportPropertyChanging("BuildingElementComponentID")
                    Me._BuildingElementComponentID = StructuralObject.SetValidValue(value, "BuildingElementComponentID")
                    Me.ReportPropertyChanged("BuildingElementComponentID")
                End If
            End Set
        End Property
        Private _BuildingElementComponentID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElementID() As Integer
            Get
                Return Me._BuildingElementID
            End Get
            Set
                Me.ReportPropertyChanging("BuildingElementID")
                Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End Set
        End Property
        Private _BuildingElementID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Menekki() As Double
            Get
                Return Me._Menekki
            End Get
            Set
                Me.ReportPropertyChanging("Menekki")
                Me._Menekki = StructuralObject.SetValidValue(value, "Menekki")
                Me.ReportPropertyChanged("Menekki")
            End Set
        End Property
        Private _Menekki As Double

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Kaava() As String
            Get
                Return Me._Kaava
            End Get
            Set
                Me.ReportPropertyChanging("Kaava")
                Me._Kaava = StructuralObject.SetValidValue(value, false, "Kaava")
                Me.ReportPropertyChanged("Kaava")
            End Set
        End Property
        Private _Kaava As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MaaraRivi_ID() As Integer
            Get
                Return Me._MaaraRivi_ID
            End Get
            Set
                Me.ReportPropertyChanging("MaaraRivi_ID")
                Me._MaaraRivi_ID = StructuralObject.SetValidValue(value, "MaaraRivi_ID")
                Me.ReportPropertyChanged("MaaraRivi_ID")
            End Set
        End Property
        Private _MaaraRivi_ID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MaaraLahde() As Short
            Get
                Return Me._MaaraLahde
            End Get
            Set
                Me.ReportPropertyChanging("MaaraLahde")
                Me._MaaraLahde = StructuralObject.SetValidValue(value, "MaaraLahde")
                Me.ReportPropertyChanged("MaaraLahde")
            End Set
        End Property
        Private _MaaraLahde As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ArchiCAD() As Short
            Get
                Return Me._ArchiCAD
            End Get
            Set
                Me.ReportPropertyChanging("ArchiCAD")
                Me._ArchiCAD = StructuralObject.SetValidValue(value, "ArchiCAD")
                Me.ReportPropertyChanged("ArchiCAD")
            End Set
        End Property
        Private _ArchiCAD As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property JarjestysNro() As Global.System.Nullable(Of Double)
            Get
                Return Me._JarjestysNro
            End Get
            Set
                Me.ReportPropertyChanging("JarjestysNro")
                Me._JarjestysNro = StructuralObject.SetValidValue(value, "JarjestysNro")
                Me.ReportPropertyChanged("JarjestysNro")
            End Set
        End Property
        Private _JarjestysNro As Global.System.Nullable(Of Double)

        #End Region

        #Region "Navigation Properties"
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElement1BuildingElementComponent1", "BuildingElement1")>  _
        Public Property BuildingElement1() As BuildingElement1
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElement1").Value
            End Get
            Set
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElement1").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElement1Reference() As EntityReference(Of BuildingElement1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElement1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElement1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElementComponent1ComponentQuantity1", "ComponentQuantity1")>  _
        Public Property ComponentQuantities1() As EntityCollection(Of ComponentQuantity1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "ComponentQuantity1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "ComponentQuantity1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1BuildingElementComponent1", "Component1")>  _
        Public Property Component1() As Component1
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1BuildingElementComponent1", "Component1").Value
            End Get
            Set
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1BuildingElementComponent1", "Component1").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property Component1Reference() As EntityReference(Of Component1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1BuildingElementComponent1", "Component1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component1)("TCMBudgetModel.Component1BuildingElementComponent1", "Component1", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="BuildingElementQuantity1"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Partial Public Class BuildingElementQuantity1
        Inherits EntityObject
        
        #Region "Factory Method"
        
        Public Shared Function CreateBuildingElementQuantity1(ByVal buildingElementQuantityID As Integer, ByVal buildingElementID As Integer, ByVal locationCode As String, ByVal quantity As Double, ByVal name As String, ByVal ryhma As String, ByVal maaraLahde As Short, ByVal userName As String, ByVal sourceApplication As String) As BuildingElementQuantity1
            Return New BuildingElementQuantity1() With {.BuildingElementQuantityID = buildingElementQuantityID, .BuildingElementID = buildingElementID, .LocationCode = locationCode, .Quantity = quantity, .Name = name, .Ryhma = ryhma, .MaaraLahde = maaraLahde, .UserName = userName, .SourceApplication = sourceApplication}
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElementQuantityID() As Integer
            Get
                Return Me._BuildingElementQuantityID
            End Get
            Set
                If (Me._BuildingElementQuantityID <> value) Then
                    Me.ReportPropertyChanging("BuildingElementQuantityID")
                    Me._BuildingElementQuantityID = StructuralObject.SetValidValue(value, "BuildingElementQuantityID")
                    Me.ReportPropertyChanged("BuildingElementQuantityID")
                End If
            End Set
        End Property
        Private _BuildingElementQuantityID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElementID() As Integer
            Get
                Return Me._BuildingElementID
            End Get
            Set
                Me.ReportPropertyChanging("BuildingElementID")
                Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End Set
        End Property
        Private _BuildingElementID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property LocationCode() As String
            Get
                Return Me._LocationCode
            End Get
            Set
                Me.ReportPropertyChanging("LocationCode")
                Me._LocationCode = StructuralObject.SetValidValue(value, false, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End Set
        End Property
        Private _LocationCode As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Quantity() As Double
            Get
                Return Me._Quantity
            End Get
            Set
                Me.ReportPropertyChanging("Quantity")
                Me._Quantity = StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property
        Private _Quantity As Double

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, false, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Ryhma() As String
            Get
                Return Me._Ryhma
            End Get
            Set
                Me.ReportPropertyChanging("Ryhma")
                Me._Ryhma = StructuralObject.SetValidValue(value, false, "Ryhma")
                Me.ReportPropertyChanged("Ryhma")
            End Set
        End Property
        Private _Ryhma As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Osamitta_ID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Osamitta_ID
            End Get
            Set
                Me.ReportPropertyChanging("Osamitta_ID")
                Me._Osamitta_ID = StructuralObject.SetValidValue(value, "Osamitta_ID")
                Me.ReportPropertyChanged("Osamitta_ID")
            End Set
        End Property
        Private _Osamitta_ID As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property KalusteVaruste_ID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._KalusteVaruste_ID
            End Get
            Set
                Me.ReportPropertyChanging("KalusteVaruste_ID")
                Me._KalusteVaruste_ID = StructuralObject.SetValidValue(value, "KalusteVaruste_ID")
                Me.ReportPropertyChanged("KalusteVaruste_ID")
            End Set
        End Property
        Private _KalusteVaruste_ID As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MaaraLahde() As Short
            Get
                Return Me._MaaraLahde
            End Get
            Set
                Me.ReportPropertyChanging("MaaraLahde")
                Me._MaaraLahde = StructuralObject.SetValidValue(value, "MaaraLahde")
                Me.ReportPropertyChanged("MaaraLahde")
            End Set
        End Property
        Private _MaaraLahde As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Date)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SourceApplication() As String
            Get
                Return Me._SourceApplication
            End Get
            Set
                Me.ReportPropertyChanging("SourceApplication")
                Me._SourceApplication = StructuralObject.SetValidValue(value, false, "SourceApplication")
                Me.ReportPropertyChanged("SourceApplication")
            End Set
        End Property
        Private _SourceApplication As String

        #End Region

        #Region "Navigation Properties"
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElement1BuildingElementQuantity1", "BuildingElement1")>  _
        Public Property BuildingElement1() As BuildingElement1
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElement1").Value
            End Get
            Set
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElement1").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property BuildingElement1Reference() As EntityReference(Of BuildingElement1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElement1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElement1", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Calculation1"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Partial Public Class Calculation1
        Inherits EntityObject
        
        #Region "Factory Method"
        
        Public Shared Function CreateCalculation1(ByVal calculationID As Integer, ByVal code As String, ByVal projectID As Integer, ByVal mukanaLaajuusTiedoissa As Short) As Calculation1
            Return New Calculation1() With {.CalculationID = calculationID, .Code = code, .ProjectID = projectID, .MukanaLaajuusTiedoissa = mukanaLaajuusTiedoissa}
        End Function
        
        #End Region
        
        #Region "Primitive Properties"
        
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property CalculationID() As Integer
            Get
                Return Me._CalculationID
            End Get
            Set
                If (Me._CalculationID <> value) Then
                    Me.ReportPropertyChanging("CalculationID")
                    Me._CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
                    Me.ReportPropertyChanged("CalculationID")
                End If
            End Set
        End Property
        Private _CalculationID As Integer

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

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, true, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property
        Private _Name As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._ProjectID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectID")
                Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Muistio() As String
            Get
                Return Me._Muistio
            End Get
            Set
                Me.ReportPropertyChanging("Muistio")
                Me._Muistio = StructuralObject.SetValidValue(value, true, "Muistio")
                Me.ReportPropertyChanged("Muistio")
            End Set
        End Property
        Private _Muistio As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MukanaLaajuusTiedoissa() As Short
            Get
                Return Me._MukanaLaajuusTiedoissa
            End Get
            Set
                Me.ReportPropertyChanging("MukanaLaajuusTiedoissa")
                Me._MukanaLaajuusTiedoissa = StructuralObject.SetValidValue(value, "MukanaLaajuusTiedoissa")
                Me.ReportPropertyChanged("MukanaLaajuusTiedoissa")
            End Set
        End Property
        Private _MukanaLaajuusTiedoissa As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()

        #End Region

        #Region "Navigation Properties"
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Calculation1", "Project1")>  _
        Public Property Project1() As Project1
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Calculation1", "Project1").Value
            End Get
            Set
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Calculation1", "Project1").Value = value
            End Set
        End Property
        
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property Project1Reference() As EntityReference(Of Project1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Calculation1", "Project1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1Calculation1", "Project1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Calculation1Component1", "Component1")>  _
        Public Property Components1() As EntityCollection(Of Component1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Component1)("TCMBudgetModel.Calculation1Component1", "Component1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Component1)("TCMBudgetModel.Calculation1Component1", "Component1", value)
                End If
            End Set
        End Property
        
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Calculation1BuildingElement1", "BuildingElement1")>  _
        Public Property BuildingElements1() As EntityCollection(Of BuildingElement1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElement1)("TCMBudgetModel.Calculation1BuildingElement1", "BuildingElement1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElement1)("TCMBudgetModel.Calculation1BuildingElement1", "BuildingElement1", value)
                End If
            End Set
        End Property
        
        #End Region
        
    End Class
    
End Namespace
