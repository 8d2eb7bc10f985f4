' Maps the TCMModel entity BuildingElementComponent, which links one BuildingElement to one
' Component, onto an Entity Framework EntityObject. It stores the two foreign-key values as scalar
' columns, alongside Menekki, Kaava and other per-link data. Scalar setters report each change
' around SetValidValue, so the change tracker and listeners see edits and non-nullable strings
' reject Nothing. Two navigation pairs expose the linked BuildingElement and Component through the
' RelationshipManager, by relationship and role names that must match the conceptual model. The
' shared factory builds a detached instance with every non-nullable column filled.
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' IsReference:=True lets a component and its parent BuildingElement serialize as one shared graph
''' without duplicating either side.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="BuildingElementComponent")>  _
<Serializable()>  _
<DataContractAttribute(IsReference:=True)>  _
Public Class BuildingElementComponent
    Inherits EntityObject
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' The entity key; it identifies this link row independently of the BuildingElementID and
    ''' ComponentID pair, so that pair is not itself the key.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property BuildingElementComponentID() As Integer
        Get
            Return Me._BuildingElementComponentID
        End Get
        Set
            ' Same-value writes skip change reporting, which the Entity Framework rejects for keys
            ' of tracked, already-saved entities.
            If (Me._BuildingElementComponentID <> value) Then
                Me.ReportPropertyChanging("BuildingElementComponentID")
                Me._BuildingElementComponentID = StructuralObject.SetValidValue(value, "BuildingElementComponentID")
                Me.ReportPropertyChanged("BuildingElementComponentID")
            End If
        End Set
    End Property
    Private _BuildingElementComponentID As Integer
    
    ''' <summary>
    ''' BuildingElementID and ComponentID are plain integer columns; nothing in this class
    ''' synchronizes them with the BuildingElement and Component navigation properties.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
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
    
    ''' <summary>
    ''' Menekki is a non-nullable Double, so a new instance holds 0.0 until assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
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
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Kaava() As String
        Get
            Return Me._Kaava
        End Get
        Set
            Me.ReportPropertyChanging("Kaava")
            ' The false argument makes a Nothing Kaava throw a ConstraintException, so callers
            ' must supply at least an empty string.
            Me._Kaava = StructuralObject.SetValidValue(value, false, "Kaava")
            Me.ReportPropertyChanged("Kaava")
        End Set
    End Property
    Private _Kaava As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property ComponentID() As Integer
        Get
            Return Me._ComponentID
        End Get
        Set
            Me.ReportPropertyChanging("ComponentID")
            Me._ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            Me.ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Integer
    
    ''' <summary>
    ''' MaaraLahde and ArchiCAD are non-nullable Short columns that default to 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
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
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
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
    
    ''' <summary>
    ''' JarjestysNro is the one nullable column here, and it is not set by the factory.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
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
    
    ''' <summary>
    ''' XmlIgnore and SoapIgnore stop XML and SOAP serializers from cycling back through the parent,
    ''' whose BuildingElementComponents collection contains this object.
    ''' </summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "BuildingElementBuildingElementComponent", "BuildingElement")>  _
    Public Property BuildingElement() As BuildingElement
        Get
            ' Gives Nothing when the parent BuildingElement is not loaded or attached.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElement").Value
        End Get
        Set
            ' Assigning an entity links the pair under BuildingElementBuildingElementComponent, so
            ' the parent's BuildingElementComponents collection sees the change on the other end.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElement").Value = value
        End Set
    End Property
    
    ''' <summary>
    ''' Browsable(false) keeps the raw reference out of designers, while DataMember still serializes
    ''' it.
    ''' </summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property BuildingElementReference() As EntityReference(Of BuildingElement)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElement")
        End Get
        Set
            ' Only a non-null reference is initialized into this entity's relationship manager, so
            ' a null from a serializer keeps the current reference.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElement)("TCMModel.BuildingElementBuildingElementComponent", "BuildingElement", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Names the ComponentBuildingElementComponent relationship and the Component role; a mismatch
    ''' with the model fails only at run time.
    ''' </summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMModel", "ComponentBuildingElementComponent", "Component")>  _
    Public Property Component() As Component
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentBuildingElementComponent", "Component").Value
        End Get
        Set
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentBuildingElementComponent", "Component").Value = value
        End Set
    End Property
    
    ''' <summary>
    ''' Exposes the EntityReference itself so callers can load the Component or check its state
    ''' without going through Value.
    ''' </summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property ComponentReference() As EntityReference(Of Component)
        Get
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentBuildingElementComponent", "Component")
        End Get
        Set
            ' A Nothing assignment is ignored here as well, which makes this setter usable only to
            ' attach an existing reference, not to clear one.
            If (Not (value) Is Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component)("TCMModel.ComponentBuildingElementComponent", "Component", value)
            End If
        End Set
    End Property
    
    #End Region
    
    #Region "Factory Method"
    
   '''<summary>
   '''Create a new BuildingElementComponent object.
   '''</summary>
   '''<param name="buildingElementComponentID">Initial value of the BuildingElementComponentID property.</param>
   '''<param name="buildingElementID">Initial value of the BuildingElementID property.</param>
   '''<param name="menekki">Initial value of the Menekki property.</param>
   '''<param name="kaava">Initial value of the Kaava property.</param>
   '''<param name="componentID">Initial value of the ComponentID property.</param>
   '''<param name="maaraLahde">Initial value of the MaaraLahde property.</param>
   '''<param name="archiCAD">Initial value of the ArchiCAD property.</param>
    Public Shared Function CreateBuildingElementComponent(ByVal buildingElementComponentID As Integer, ByVal buildingElementID As Integer, ByVal menekki As Double, ByVal kaava As String, ByVal componentID As Integer, ByVal maaraLahde As Short, ByVal archiCAD As Short) As BuildingElementComponent
        ' For example, CreateBuildingElementComponent(10, 3, 2.5, "", 7, 0, 0) yields a link with
        ' key 10 from element 3 to component 7; passing Nothing for kaava throws before
        ' ComponentID is set.
        Dim buildingElementComponent As New BuildingElementComponent
        buildingElementComponent.BuildingElementComponentID = buildingElementComponentID
        buildingElementComponent.BuildingElementID = buildingElementID
        buildingElementComponent.Menekki = menekki
        buildingElementComponent.Kaava = kaava
        buildingElementComponent.ComponentID = componentID
        buildingElementComponent.MaaraLahde = maaraLahde
        buildingElementComponent.ArchiCAD = archiCAD
        Return buildingElementComponent
    End Function
    #End Region
    
End Class
