' Defines Entity Framework entity classes (Apartment, Asiakaskentta1, BuildingElement1) that
' inherit EntityObject and carry attributes mapping them to the TCMBudgetModel conceptual model.
' Every scalar property stores its value in a private backing field and writes it through
' StructuralObject.SetValidValue, between a ReportPropertyChanging and a ReportPropertyChanged
' call, so the object context's change tracker sees each edit. Navigation properties keep no state
' of their own: each call asks the RelationshipManager by relationship name and role, so related
' ends are shared with the context. Each Create factory sets exactly the properties mapped with
' IsNullable:=False and leaves the nullable ones at their defaults.
Option Explicit On
Option Strict On

Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Apartment")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Apartment
    Inherits EntityObject
    #Region "Factory Method"
    
    ''' <summary>
    ''' Create a new Apartment object.
    ''' </summary>
    ''' <param name="apartmentID">Initial value of the ApartmentID property.</param>
    ''' <param name="huoneisto">Initial value of the Huoneisto property.</param>
    ''' <param name="projectID">Initial value of the ProjectID property.</param>
    ''' <param name="tunnusUlkopuolisessaJarjestelmassa">Initial value of the TunnusUlkopuolisessaJarjestelmassa property.</param>
    Public Shared Function CreateApartment(apartmentID As Global.System.Int32, huoneisto As Global.System.String, projectID As Global.System.Int32, tunnusUlkopuolisessaJarjestelmassa As Global.System.String) As Apartment
        ' Builds a detached Apartment from the four non-nullable properties only; Selite and
        ' Lukumaara stay Nothing until set separately. Values pass through the public setters, so
        ' the same validation and change reporting run as for any later assignment.
        Dim newApartment As New Apartment()
        ' The key setter is guarded by an equality test, so a new instance (field default 0) given
        ' apartmentID = 0 reports no change, while any other value, for example 15, goes through
        ' the full Changing/SetValidValue/Changed sequence.
        newApartment.ApartmentID = apartmentID
        ' Huoneisto is mapped as non-nullable, so passing Nothing here makes SetValidValue throw
        ' inside the setter and the factory returns no object.
        newApartment.Huoneisto = huoneisto
        newApartment.ProjectID = projectID
        ' Also non-nullable; a Nothing argument fails the same way as Huoneisto, after the two
        ' integer properties have already been assigned on the discarded instance.
        newApartment.TunnusUlkopuolisessaJarjestelmassa = tunnusUlkopuolisessaJarjestelmassa
        Return newApartment
    End Function

    #End Region
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ApartmentID As Global.System.Int32
        Get
            ' Getters return the backing field as is; all validation happens on the way in, in the
            ' setter.
            Return Me._ApartmentID
        End Get
        Set
            ' Only the key property skips reporting when the value is unchanged, so assigning an
            ' entity's own key back to it never notifies the change tracker about a key edit; the
            ' non-key setters below have no such guard.
            If (Me._ApartmentID <> Value) Then
                ' Changing must be reported before the field is overwritten so the tracker can
                ' still see the old value; Changed follows the write so it records the new one.
                Me.ReportPropertyChanging("ApartmentID")
                ' The Int32 overload of SetValidValue receives the member name so any validation
                ' error can name the property; the result is what gets stored.
                Me._ApartmentID = StructuralObject.SetValidValue(value, "ApartmentID")
                Me.ReportPropertyChanged("ApartmentID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Writing this field directly bypasses change reporting, so the context would not know the key
    ''' changed; assign through ApartmentID instead.
    ''' </summary>
    Private _ApartmentID As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Huoneisto As Global.System.String
        Get
            Return Me._Huoneisto
        End Get
        Set
            ' Non-key setters report unconditionally, so assigning the same string again still
            ' marks the property as changed to the tracker.
            Me.ReportPropertyChanging("Huoneisto")
            ' The False argument declares Huoneisto non-nullable: Nothing is rejected by
            ' SetValidValue, matching IsNullable:=False in the attribute above.
            Me._Huoneisto = StructuralObject.SetValidValue(value, False, "Huoneisto")
            Me.ReportPropertyChanged("Huoneisto")
        End Set
    End Property
    Private _Huoneisto As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Selite As Global.System.String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            ' True here allows Selite to hold Nothing, in line with its IsNullable:=True mapping.
            Me._Selite = StructuralObject.SetValidValue(value, True, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ProjectID As Global.System.Int32
        Get
            Return Me._ProjectID
        End Get
        Set
            ' ProjectID is an ordinary scalar with no equality guard, so even an unchanged value
            ' is reported; nothing in this class keeps it in step with the Project1 navigation
            ' property.
            Me.ReportPropertyChanging("ProjectID")
            Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            Me.ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Lukumaara As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._Lukumaara
        End Get
        Set
            Me.ReportPropertyChanging("Lukumaara")
            ' The Nullable(Of Int32) overload accepts Nothing, so Lukumaara can be cleared by
            ' assigning Nothing.
            Me._Lukumaara = StructuralObject.SetValidValue(value, "Lukumaara")
            Me.ReportPropertyChanged("Lukumaara")
        End Set
    End Property
    Private _Lukumaara As Global.System.Nullable(Of Global.System.Int32)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TunnusUlkopuolisessaJarjestelmassa As Global.System.String
        Get
            Return Me._TunnusUlkopuolisessaJarjestelmassa
        End Get
        Set
            Me.ReportPropertyChanging("TunnusUlkopuolisessaJarjestelmassa")
            ' Non-nullable string: assigning Nothing throws in SetValidValue after
            ' ReportPropertyChanging has already run, and the field keeps its old value.
            Me._TunnusUlkopuolisessaJarjestelmassa = StructuralObject.SetValidValue(value, False, "TunnusUlkopuolisessaJarjestelmassa")
            Me.ReportPropertyChanged("TunnusUlkopuolisessaJarjestelmassa")
        End Set
    End Property
    Private _TunnusUlkopuolisessaJarjestelmassa As Global.System.String
    
    #End Region
    #Region "Navigation Properties"
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ApartmentSpace", "Space")> _
    Public Property Spaces As EntityCollection(Of Space)
        Get
            ' Each call asks the RelationshipManager for the collection at the "Space" end of the
            ' ApartmentSpace relationship; the relationship and role strings must match the
            ' EdmRelationshipNavigationPropertyAttribute above, or the lookup fails at run time.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Space)("TCMBudgetModel.ApartmentSpace", "Space")
        End Get
        Set
            ' Assigning Nothing is silently ignored, so the setter cannot be used to detach or
            ' clear the related Space collection.
            If (value IsNot Nothing) Then
                ' Hands an existing collection to the RelationshipManager to become this entity's
                ' end of the relationship, as happens when a serialized Apartment with its Spaces
                ' is rebuilt.
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Space)("TCMBudgetModel.ApartmentSpace", "Space", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Apartment", "Project1")> _
    Public Property Project1 As Project1
        Get
            ' Returns the entity held by the Project1 reference, which is Nothing when no related
            ' Project1 is set or loaded.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Apartment", "Project1").Value
        End Get
        Set
            ' Assigning a Project1 sets the relationship through the EntityReference; assigning
            ' Nothing removes the current related entity.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Apartment", "Project1").Value = value
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <BrowsableAttribute(False)> _
    <DataMemberAttribute()> _
    Public Property Project1Reference As EntityReference(Of Project1)
        Get
            ' Exposes the EntityReference object itself rather than its target, giving callers
            ' access to its own members such as loading the related entity or reading its key;
            ' hidden from designers by Browsable(False).
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Apartment", "Project1")
        End Get
        Set
            ' As with the collection setter, a Nothing value leaves the existing reference
            ' untouched.
            If (value IsNot Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1Apartment", "Project1", value)
            End If
        End Set
    End Property
    
    #End Region
End Class

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Asiakaskentta1")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Asiakaskentta1
    Inherits EntityObject
    #Region "Factory Method"
    
    ''' <summary>
    ''' Create a new Asiakaskentta1 object.
    ''' </summary>
    ''' <param name="asiakaskentta_ID">Initial value of the Asiakaskentta_ID property.</param>
    ''' <param name="tunnus">Initial value of the Tunnus property.</param>
    ''' <param name="tyyppi">Initial value of the Tyyppi property.</param>
    Public Shared Function CreateAsiakaskentta1(asiakaskentta_ID As Global.System.Int32, tunnus As Global.System.String, tyyppi As Global.System.Int32) As Asiakaskentta1
        ' Sets the key, Tunnus and Tyyppi, the three properties mapped as non-nullable;
        ' Projekti_ID, ArvoS, ArvoN, Alakohde_ID and ArvoD stay Nothing.
        Dim newAsiakaskentta1 As New Asiakaskentta1()
        newAsiakaskentta1.Asiakaskentta_ID = asiakaskentta_ID
        ' Nothing for tunnus throws in the setter, so the factory requires a non-null string.
        newAsiakaskentta1.Tunnus = tunnus
        newAsiakaskentta1.Tyyppi = tyyppi
        Return newAsiakaskentta1
    End Function

    #End Region
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Asiakaskentta_ID As Global.System.Int32
        Get
            Return Me._Asiakaskentta_ID
        End Get
        Set
            ' Same key guard as Apartment: assigning the current Asiakaskentta_ID value does
            ' nothing at all.
            If (Me._Asiakaskentta_ID <> Value) Then
                Me.ReportPropertyChanging("Asiakaskentta_ID")
                Me._Asiakaskentta_ID = StructuralObject.SetValidValue(value, "Asiakaskentta_ID")
                Me.ReportPropertyChanged("Asiakaskentta_ID")
            End If
        End Set
    End Property
    Private _Asiakaskentta_ID As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Tunnus As Global.System.String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            ' False rejects Nothing, matching the IsNullable:=False mapping for Tunnus.
            Me._Tunnus = StructuralObject.SetValidValue(value, False, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Projekti_ID As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._Projekti_ID
        End Get
        Set
            Me.ReportPropertyChanging("Projekti_ID")
            ' Projekti_ID is a plain nullable integer; this class declares no navigation property,
            ' so no related entity is kept in step with it.
            Me._Projekti_ID = StructuralObject.SetValidValue(value, "Projekti_ID")
            Me.ReportPropertyChanged("Projekti_ID")
        End Set
    End Property
    Private _Projekti_ID As Global.System.Nullable(Of Global.System.Int32)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ArvoS As Global.System.String
        Get
            Return Me._ArvoS
        End Get
        Set
            Me.ReportPropertyChanging("ArvoS")
            ' Nullable string slot; ArvoS, ArvoN and ArvoD are independent properties of string,
            ' Double and DateTime types, and nothing here requires exactly one of them to be set.
            Me._ArvoS = StructuralObject.SetValidValue(value, True, "ArvoS")
            Me.ReportPropertyChanged("ArvoS")
        End Set
    End Property
    Private _ArvoS As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ArvoN As Global.System.Nullable(Of Global.System.Double)
        Get
            Return Me._ArvoN
        End Get
        Set
            Me.ReportPropertyChanging("ArvoN")
            ' Nullable(Of Double) accepts Nothing, so ArvoN can be cleared independently of ArvoS
            ' and ArvoD.
            Me._ArvoN = StructuralObject.SetValidValue(value, "ArvoN")
            Me.ReportPropertyChanged("ArvoN")
        End Set
    End Property
    Private _ArvoN As Global.System.Nullable(Of Global.System.Double)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Tyyppi As Global.System.Int32
        Get
            Return Me._Tyyppi
        End Get
        Set
            Me.ReportPropertyChanging("Tyyppi")
            ' Tyyppi is non-nullable Int32; an instance built with New rather than the factory
            ' holds 0 here until assigned.
            Me._Tyyppi = StructuralObject.SetValidValue(value, "Tyyppi")
            Me.ReportPropertyChanged("Tyyppi")
        End Set
    End Property
    Private _Tyyppi As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Alakohde_ID As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._Alakohde_ID
        End Get
        Set
            Me.ReportPropertyChanging("Alakohde_ID")
            ' Like Projekti_ID, Alakohde_ID is a nullable integer with no matching navigation
            ' property in this class.
            Me._Alakohde_ID = StructuralObject.SetValidValue(value, "Alakohde_ID")
            Me.ReportPropertyChanged("Alakohde_ID")
        End Set
    End Property
    Private _Alakohde_ID As Global.System.Nullable(Of Global.System.Int32)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ArvoD As Global.System.Nullable(Of Global.System.DateTime)
        Get
            Return Me._ArvoD
        End Get
        Set
            Me.ReportPropertyChanging("ArvoD")
            ' DateTime values pass through the Nullable(Of DateTime) overload; Nothing is allowed.
            Me._ArvoD = StructuralObject.SetValidValue(value, "ArvoD")
            Me.ReportPropertyChanged("ArvoD")
        End Set
    End Property
    Private _ArvoD As Global.System.Nullable(Of Global.System.DateTime)
    
    #End Region
End Class

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="BuildingElement1")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class BuildingElement1
    Inherits EntityObject
    #Region "Factory Method"
    
    ''' <summary>
    ''' Create a new BuildingElement1 object.
    ''' </summary>
    ''' <param name="buildingElementID">Initial value of the BuildingElementID property.</param>
    ''' <param name="calculationID">Initial value of the CalculationID property.</param>
    ''' <param name="classCode">Initial value of the ClassCode property.</param>
    ''' <param name="className">Initial value of the ClassName property.</param>
    ''' <param name="code">Initial value of the Code property.</param>
    ''' <param name="name">Initial value of the Name property.</param>
    ''' <param name="yks">Initial value of the Yks property.</param>
    ''' <param name="archiCAD">Initial value of the ArchiCAD property.</param>
    ''' <param name="layerFileSize">Initial value of the LayerFileSize property.</param>
    ''' <param name="groupFlag">Initial value of the GroupFlag property.</param>
    ''' <param name="extraID">Initial value of the ExtraID property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    Public Shared Function CreateBuildingElement1(buildingElementID As Global.System.Int32, calculationID As Global.System.Int32, classCode As Global.System.String, className As Global.System.String, code As Global.System.String, name As Global.System.String, yks As Global.System.String, archiCAD As Global.System.Int16, layerFileSize As Global.System.Int32, groupFlag As Global.System.Int32, extraID As Global.System.String, userName As Global.System.String) As BuildingElement1
        ' Takes one argument per IsNullable:=False property, twelve in all; Kommentti, Muistio,
        ' LayerFile, LastPicture, LastZoom, AikaLeima, External_ID and CreateTime are left at
        ' Nothing.
        Dim newBuildingElement1 As New BuildingElement1()
        ' Goes through the guarded key setter, so buildingElementID = 0 on the fresh instance
        ' reports no change.
        newBuildingElement1.BuildingElementID = buildingElementID
        newBuildingElement1.CalculationID = calculationID
        ' Each string argument from here to userName is non-nullable; the first Nothing among them
        ' throws and the half-filled instance is discarded.
        newBuildingElement1.ClassCode = classCode
        newBuildingElement1.ClassName = className
        newBuildingElement1.Code = code
        newBuildingElement1.Name = name
        newBuildingElement1.Yks = yks
        ' ArchiCAD is Int16, so callers must pass a Short; the Int16 overload of SetValidValue is
        ' used.
        newBuildingElement1.ArchiCAD = archiCAD
        newBuildingElement1.LayerFileSize = layerFileSize
        newBuildingElement1.GroupFlag = groupFlag
        newBuildingElement1.ExtraID = extraID
        ' UserName is the last required value; an exception here means every other property was
        ' already assigned on the discarded object.
        newBuildingElement1.UserName = userName
        Return newBuildingElement1
    End Function

    #End Region
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property BuildingElementID As Global.System.Int32
        Get
            Return Me._BuildingElementID
        End Get
        Set
            ' Key guard: reporting is skipped when the incoming value equals the stored
            ' BuildingElementID.
            If (Me._BuildingElementID <> Value) Then
                Me.ReportPropertyChanging("BuildingElementID")
                Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End If
        End Set
    End Property
    Private _BuildingElementID As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property CalculationID As Global.System.Int32
        Get
            Return Me._CalculationID
        End Get
        Set
            Me.ReportPropertyChanging("CalculationID")
            ' CalculationID is set and reported like any scalar; nothing in this class updates it
            ' from or to the Calculation1 navigation property.
            Me._CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
            Me.ReportPropertyChanged("CalculationID")
        End Set
    End Property
    Private _CalculationID As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ClassCode As Global.System.String
        Get
            Return Me._ClassCode
        End Get
        Set
            Me.ReportPropertyChanging("ClassCode")
            ' The required strings ClassCode, ClassName, Code, Name, Yks, ExtraID and UserName all
            ' pass False, so each rejects Nothing.
            Me._ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            Me.ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ClassName As Global.System.String
        Get
            Return Me._ClassName
        End Get
        Set
            Me.ReportPropertyChanging("ClassName")
            Me._ClassName = StructuralObject.SetValidValue(value, False, "ClassName")
            Me.ReportPropertyChanged("ClassName")
        End Set
    End Property
    Private _ClassName As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Code As Global.System.String
        Get
            Return Me._Code
        End Get
        Set
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(value, False, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Name As Global.System.String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, False, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Yks As Global.System.String
        Get
            Return Me._Yks
        End Get
        Set
            Me.ReportPropertyChanging("Yks")
            Me._Yks = StructuralObject.SetValidValue(value, False, "Yks")
            Me.ReportPropertyChanged("Yks")
        End Set
    End Property
    Private _Yks As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Kommentti As Global.System.String
        Get
            Return Me._Kommentti
        End Get
        Set
            Me.ReportPropertyChanging("Kommentti")
            ' Kommentti, Muistio, LastPicture and LastZoom all pass True and may be Nothing.
            Me._Kommentti = StructuralObject.SetValidValue(value, True, "Kommentti")
            Me.ReportPropertyChanged("Kommentti")
        End Set
    End Property
    Private _Kommentti As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ArchiCAD As Global.System.Int16
        Get
            Return Me._ArchiCAD
        End Get
        Set
            Me.ReportPropertyChanging("ArchiCAD")
            Me._ArchiCAD = StructuralObject.SetValidValue(value, "ArchiCAD")
            Me.ReportPropertyChanged("ArchiCAD")
        End Set
    End Property
    Private _ArchiCAD As Global.System.Int16
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Muistio As Global.System.String
        Get
            Return Me._Muistio
        End Get
        Set
            Me.ReportPropertyChanging("Muistio")
            Me._Muistio = StructuralObject.SetValidValue(value, True, "Muistio")
            Me.ReportPropertyChanged("Muistio")
        End Set
    End Property
    Private _Muistio As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property LayerFile As Global.System.Byte()
        Get
            ' Unlike the other getters, the byte array is returned through
            ' StructuralObject.GetValidValue rather than straight from the field.
            Return StructuralObject.GetValidValue(Me._LayerFile)
        End Get
        Set
            Me.ReportPropertyChanging("LayerFile")
            ' LayerFile is nullable, so Nothing is accepted; this setter does not touch
            ' LayerFileSize.
            Me._LayerFile = StructuralObject.SetValidValue(value, True, "LayerFile")
            Me.ReportPropertyChanged("LayerFile")
        End Set
    End Property
    Private _LayerFile As Global.System.Byte()
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property LayerFileSize As Global.System.Int32
        Get
            Return Me._LayerFileSize
        End Get
        Set
            Me.ReportPropertyChanging("LayerFileSize")
            ' LayerFileSize is a separate required Int32; nothing in this class derives it from
            ' LayerFile, so callers setting one must set the other themselves.
            Me._LayerFileSize = StructuralObject.SetValidValue(value, "LayerFileSize")
            Me.ReportPropertyChanged("LayerFileSize")
        End Set
    End Property
    Private _LayerFileSize As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property LastPicture As Global.System.String
        Get
            Return Me._LastPicture
        End Get
        Set
            Me.ReportPropertyChanging("LastPicture")
            Me._LastPicture = StructuralObject.SetValidValue(value, True, "LastPicture")
            Me.ReportPropertyChanged("LastPicture")
        End Set
    End Property
    Private _LastPicture As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property LastZoom As Global.System.String
        Get
            Return Me._LastZoom
        End Get
        Set
            Me.ReportPropertyChanging("LastZoom")
            Me._LastZoom = StructuralObject.SetValidValue(value, True, "LastZoom")
            Me.ReportPropertyChanged("LastZoom")
        End Set
    End Property
    Private _LastZoom As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property AikaLeima As Global.System.Nullable(Of Global.System.DateTime)
        Get
            Return Me._AikaLeima
        End Get
        Set
            Me.ReportPropertyChanging("AikaLeima")
            ' AikaLeima and CreateTime are nullable DateTime values set only by callers; nothing
            ' here stamps them automatically.
            Me._AikaLeima = StructuralObject.SetValidValue(value, "AikaLeima")
            Me.ReportPropertyChanged("AikaLeima")
        End Set
    End Property
    Private _AikaLeima As Global.System.Nullable(Of Global.System.DateTime)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property GroupFlag As Global.System.Int32
        Get
            Return Me._GroupFlag
        End Get
        Set
            Me.ReportPropertyChanging("GroupFlag")
            ' GroupFlag is a required Int32 set like any other scalar; no bit handling is done
            ' here.
            Me._GroupFlag = StructuralObject.SetValidValue(value, "GroupFlag")
            Me.ReportPropertyChanged("GroupFlag")
        End Set
    End Property
    Private _GroupFlag As Global.System.Int32
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ExtraID As Global.System.String
        Get
            Return Me._ExtraID
        End Get
        Set
            Me.ReportPropertyChanging("ExtraID")
            Me._ExtraID = StructuralObject.SetValidValue(value, False, "ExtraID")
            Me.ReportPropertyChanged("ExtraID")
        End Set
    End Property
    Private _ExtraID As Global.System.String
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property External_ID As Global.System.Nullable(Of Global.System.Guid)
        Get
            Return Me._External_ID
        End Get
        Set
            Me.ReportPropertyChanging("External_ID")
            ' External_ID is a nullable Guid and may be Nothing.
            Me._External_ID = StructuralObject.SetValidValue(value, "External_ID")
            Me.ReportPropertyChanged("External_ID")
        End Set
    End Property
    Private _External_ID As Global.System.Nullable(Of Global.System.Guid)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property CreateTime As Global.System.Nullable(Of Global.System.DateTime)
        Get
            Return Me._CreateTime
        End Get
        Set
            Me.ReportPropertyChanging("CreateTime")
            Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            Me.ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Global.System.DateTime)
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property UserName As Global.System.String
        Get
            Return Me._UserName
        End Get
        Set
            Me.ReportPropertyChanging("UserName")
            ' Non-nullable: UserName must be set before the entity can hold a valid state, which
            ' the factory does.
            Me._UserName = StructuralObject.SetValidValue(value, False, "UserName")
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As Global.System.String
    
    #End Region
    #Region "Navigation Properties"
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElement1BuildingElementQuantity1", "BuildingElementQuantity1")> _
    Public Property BuildingElementQuantities1 As EntityCollection(Of BuildingElementQuantity1)
        Get
            ' Looks up the BuildingElementQuantity1 end of the
            ' BuildingElement1BuildingElementQuantity1 relationship on every call; names must
            ' match the attribute above.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementQuantity1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElementQuantity1")
        End Get
        Set
            ' Nothing is ignored; the collection can be replaced only by a non-null collection.
            If (value IsNot Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementQuantity1)("TCMBudgetModel.BuildingElement1BuildingElementQuantity1", "BuildingElementQuantity1", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Calculation1BuildingElement1", "Calculation1")> _
    Public Property Calculation1 As Calculation1
        Get
            ' Returns the related Calculation1 or Nothing when no related Calculation1 is set or
            ' loaded.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1BuildingElement1", "Calculation1").Value
        End Get
        Set
            ' Assigning changes the relationship end held by the RelationshipManager; Nothing
            ' removes it. CalculationID is not written here.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1BuildingElement1", "Calculation1").Value = value
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <BrowsableAttribute(False)> _
    <DataMemberAttribute()> _
    Public Property Calculation1Reference As EntityReference(Of Calculation1)
        Get
            ' Returns the EntityReference for the Calculation1 end, not the entity, so its own
            ' members such as loading are available to callers.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1BuildingElement1", "Calculation1")
        End Get
        Set
            ' A Nothing value leaves the existing reference untouched.
            If (value IsNot Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1BuildingElement1", "Calculation1", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElement1LetterConnect", "LetterConnect")> _
    Public Property LetterConnects As EntityCollection(Of LetterConnect)
        Get
            ' Collection of LetterConnect entities at the LetterConnect end of
            ' BuildingElement1LetterConnect, fetched from the RelationshipManager each time.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterConnect)("TCMBudgetModel.BuildingElement1LetterConnect", "LetterConnect")
        End Get
        Set
            ' Only a non-null collection is passed on; Nothing is ignored.
            If (value IsNot Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterConnect)("TCMBudgetModel.BuildingElement1LetterConnect", "LetterConnect", value)
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    <SoapIgnoreAttribute()> _
    <DataMemberAttribute()> _
    <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElement1BuildingElementComponent1", "BuildingElementComponent1")> _
    Public Property BuildingElementComponents1 As EntityCollection(Of BuildingElementComponent1)
        Get
            ' Collection of BuildingElementComponent1 entities from the
            ' BuildingElement1BuildingElementComponent1 relationship; like the others it holds no
            ' field of its own.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElementComponent1")
        End Get
        Set
            ' Ignores Nothing, so components cannot be cleared by assigning Nothing to this
            ' property.
            If (value IsNot Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElement1BuildingElementComponent1", "BuildingElementComponent1", value)
            End If
        End Set
    End Property
    
    #End Region
End Class

End Namespace
