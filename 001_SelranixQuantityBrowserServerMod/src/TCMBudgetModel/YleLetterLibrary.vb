' Maps the YleLetterLibrary entity of the TCMBudgetModel conceptual model onto an Entity Framework
' EntityObject. It holds a keyed row of strings, Short values and a nullable byte array, plus five
' navigation collections that reach the YleLetter, YleRuleLibrary, YleResourceTitle,
' YleProcurementType and YleResponsibilityTitle entities on the many side of its relationships.
' Every scalar setter wraps its write between ReportPropertyChanging and ReportPropertyChanged, so
' the ObjectContext change tracker and PropertyChanged listeners see the edit. Each write also
' passes through StructuralObject.SetValidValue, which enforces the nullability declared in that
' property's attribute. The navigation properties keep no fields: they look up their ends in the
' RelationshipManager by relationship and role name, and those strings must match the model
' metadata and the names used on the other end, such as YleLetter.YleLetterLibrary.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports SelraNix.QuantityBrowser.Server.Model.TCMBudgetModel


Namespace TCMBudgetModel
    
    '''<summary>
    ''' There are no comments for Selranix.QuantityBrowser.Server.Model.TCMBudgetModel.YleLetterLibrary in the schema.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleLetterLibrary"),  _
     DataContractAttribute(IsReference:=true),  _
     Serializable()>  _
    Public Class YleLetterLibrary
        Inherits EntityObject
        
        '''<summary>
        '''Create a new YleLetterLibrary object.
        '''</summary>
        '''<param name="id">Initial value of the ID property.</param>
        '''<param name="selite">Initial value of the Selite property.</param>
        '''<param name="yleNimikkeisto_ID">Initial value of the YleNimikkeisto_ID property.</param>
        '''<param name="sosiaalikulutMukanaSummissa">Initial value of the SosiaalikulutMukanaSummissa property.</param>
        '''<param name="valmiusasteprosenttikaytossa">Initial value of the Valmiusasteprosenttikaytossa property.</param>
        '''<param name="nimikkeistoTyyppi">Initial value of the NimikkeistoTyyppi property.</param>
        '''<param name="oletus">Initial value of the Oletus property.</param>
        Public Shared Function CreateYleLetterLibrary(ByVal id As Integer, ByVal selite As String, ByVal yleNimikkeisto_ID As String, ByVal sosiaalikulutMukanaSummissa As Short, ByVal valmiusasteprosenttikaytossa As Short, ByVal nimikkeistoTyyppi As Short, ByVal oletus As Short) As YleLetterLibrary
            ' Builds a new, detached entity and fills only the properties marked
            ' IsNullable:=false; the six optional strings and upsize_ts stay Nothing. The values
            ' go through the normal setters, so change events fire, and a Nothing selite or
            ' yleNimikkeisto_ID makes SetValidValue throw before any object is returned. Example:
            ' CreateYleLetterLibrary(1, "a", "b", 0, 1, 0, 1) yields ID 1 with
            ' SosiaalikulutMukanaSummissa 0, Valmiusasteprosenttikaytossa 1, NimikkeistoTyyppi 0
            ' and Oletus 1, in parameter order.
            Dim newYleLetterLibrary As New YleLetterLibrary()
            newYleLetterLibrary.ID = id
            newYleLetterLibrary.Selite = selite
            newYleLetterLibrary.YleNimikkeisto_ID = yleNimikkeisto_ID
            newYleLetterLibrary.SosiaalikulutMukanaSummissa = sosiaalikulutMukanaSummissa
            newYleLetterLibrary.Valmiusasteprosenttikaytossa = valmiusasteprosenttikaytossa
            newYleLetterLibrary.NimikkeistoTyyppi = nimikkeistoTyyppi
            newYleLetterLibrary.Oletus = oletus
            Return newYleLetterLibrary
        End Function
        
        '''<summary>
        '''There are no comments for Property ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set
                ' Only the key setter compares first. Assigning the value ID already holds raises
                ' no change events, while every other setter in this class reports a change even
                ' when the new value equals the old one. Entity Framework refuses a change to the
                ' key of an entity the context already tracks, so ID has to be set before the
                ' entity is added or attached.
                If (Me._ID <> Value) Then
                    Me.ReportPropertyChanging("ID")
                    ' The Integer overload of SetValidValue takes no nullability flag, because a
                    ' value type cannot be Nothing; the property name is passed only so that
                    ' errors can name it.
                    Me._ID = StructuralObject.SetValidValue(Value, "ID")
                    Me.ReportPropertyChanged("ID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing field of the entity key; it stays 0 until assigned, and the EntityKey that
        ''' identifies this row in the context is built from it.
        ''' </summary>
        Private _ID As Integer
        
        '''<summary>
        '''There are no comments for Property Selite in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Selite() As String
            Get
                Return Me._Selite
            End Get
            Set
                Me.ReportPropertyChanging("Selite")
                ' The False flag makes Selite required, so SetValidValue rejects Nothing with a
                ' ConstraintException. By that point PropertyChanging has already been reported,
                ' but the field keeps its old value.
                Me._Selite = StructuralObject.SetValidValue(Value, false, "Selite")
                Me.ReportPropertyChanged("Selite")
            End Set
        End Property
        Private _Selite As String
        
        '''<summary>
        '''There are no comments for Property YleNimikkeisto_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleNimikkeisto_ID() As String
            Get
                Return Me._YleNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleNimikkeisto_ID")
                ' YleNimikkeisto_ID is a String, unlike the Integer *_ID columns on YleLetter,
                ' YleProcurementType and YleResourceTitle. It is required in the same way as
                ' Selite, so Nothing is rejected here and in the factory.
                Me._YleNimikkeisto_ID = StructuralObject.SetValidValue(Value, false, "YleNimikkeisto_ID")
                Me.ReportPropertyChanged("YleNimikkeisto_ID")
            End Set
        End Property
        Private _YleNimikkeisto_ID As String
        
        '''<summary>
        '''There are no comments for Property Oletuslitteratunnus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Oletuslitteratunnus() As String
            Get
                Return Me._Oletuslitteratunnus
            End Get
            Set
                Me.ReportPropertyChanging("Oletuslitteratunnus")
                ' The Oletuslittera group of three strings and the SosiaalikuluLittera group below
                ' are all optional (flag True). A Nothing value is accepted, which is why the
                ' factory can leave all six unset.
                Me._Oletuslitteratunnus = StructuralObject.SetValidValue(Value, true, "Oletuslitteratunnus")
                Me.ReportPropertyChanged("Oletuslitteratunnus")
            End Set
        End Property
        Private _Oletuslitteratunnus As String
        
        '''<summary>
        '''There are no comments for Property OletuslitteraSelite in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletuslitteraSelite() As String
            Get
                Return Me._OletuslitteraSelite
            End Get
            Set
                Me.ReportPropertyChanging("OletuslitteraSelite")
                Me._OletuslitteraSelite = StructuralObject.SetValidValue(Value, true, "OletuslitteraSelite")
                Me.ReportPropertyChanged("OletuslitteraSelite")
            End Set
        End Property
        Private _OletuslitteraSelite As String
        
        '''<summary>
        '''There are no comments for Property OletuslitteraYksikko in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OletuslitteraYksikko() As String
            Get
                Return Me._OletuslitteraYksikko
            End Get
            Set
                Me.ReportPropertyChanging("OletuslitteraYksikko")
                Me._OletuslitteraYksikko = StructuralObject.SetValidValue(Value, true, "OletuslitteraYksikko")
                Me.ReportPropertyChanged("OletuslitteraYksikko")
            End Set
        End Property
        Private _OletuslitteraYksikko As String
        
        '''<summary>
        '''There are no comments for Property SosiaalikuluLitteraTunnus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraTunnus() As String
            Get
                Return Me._SosiaalikuluLitteraTunnus
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraTunnus")
                ' Each string in these groups is set on its own. Nothing in this class keeps the
                ' tunnus, selite and yksikko of one group filled together, so any of them can be
                ' Nothing while the others hold values.
                Me._SosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraTunnus")
                Me.ReportPropertyChanged("SosiaalikuluLitteraTunnus")
            End Set
        End Property
        Private _SosiaalikuluLitteraTunnus As String
        
        '''<summary>
        '''There are no comments for Property SosiaalikuluLitteraSelite in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraSelite() As String
            Get
                Return Me._SosiaalikuluLitteraSelite
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraSelite")
                Me._SosiaalikuluLitteraSelite = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraSelite")
                Me.ReportPropertyChanged("SosiaalikuluLitteraSelite")
            End Set
        End Property
        Private _SosiaalikuluLitteraSelite As String
        
        '''<summary>
        '''There are no comments for Property SosiaalikuluLitteraYksikko in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikuluLitteraYksikko() As String
            Get
                Return Me._SosiaalikuluLitteraYksikko
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikuluLitteraYksikko")
                Me._SosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(Value, true, "SosiaalikuluLitteraYksikko")
                Me.ReportPropertyChanged("SosiaalikuluLitteraYksikko")
            End Set
        End Property
        Private _SosiaalikuluLitteraYksikko As String
        
        '''<summary>
        '''There are no comments for Property SosiaalikulutMukanaSummissa in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SosiaalikulutMukanaSummissa() As Short
            Get
                Return Me._SosiaalikulutMukanaSummissa
            End Get
            Set
                Me.ReportPropertyChanging("SosiaalikulutMukanaSummissa")
                ' The Short properties are required value types with no range check here, so any
                ' Short, including 0 and negatives, is stored. Under Option Strict Off, a wider
                ' number assigned to one of them is converted implicitly and raises an
                ' OverflowException at run time if it falls outside the Short range.
                Me._SosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(Value, "SosiaalikulutMukanaSummissa")
                Me.ReportPropertyChanged("SosiaalikulutMukanaSummissa")
            End Set
        End Property
        Private _SosiaalikulutMukanaSummissa As Short
        
        '''<summary>
        '''There are no comments for Property upsize_ts in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' Byte-array column that the getter reads through StructuralObject.GetValidValue
                ' rather than returning the raw field, as the other getters do. Like every scalar
                ' here it is a DataMember, so it travels with the entity when it is serialized.
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                Me._upsize_ts = StructuralObject.SetValidValue(Value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        '''<summary>
        '''There are no comments for Property Valmiusasteprosenttikaytossa in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Valmiusasteprosenttikaytossa() As Short
            Get
                Return Me._Valmiusasteprosenttikaytossa
            End Get
            Set
                Me.ReportPropertyChanging("Valmiusasteprosenttikaytossa")
                Me._Valmiusasteprosenttikaytossa = StructuralObject.SetValidValue(Value, "Valmiusasteprosenttikaytossa")
                Me.ReportPropertyChanged("Valmiusasteprosenttikaytossa")
            End Set
        End Property
        Private _Valmiusasteprosenttikaytossa As Short
        
        '''<summary>
        '''There are no comments for Property NimikkeistoTyyppi in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property NimikkeistoTyyppi() As Short
            Get
                Return Me._NimikkeistoTyyppi
            End Get
            Set
                Me.ReportPropertyChanging("NimikkeistoTyyppi")
                Me._NimikkeistoTyyppi = StructuralObject.SetValidValue(Value, "NimikkeistoTyyppi")
                Me.ReportPropertyChanged("NimikkeistoTyyppi")
            End Set
        End Property
        Private _NimikkeistoTyyppi As Short
        
        '''<summary>
        '''There are no comments for Property Oletus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Oletus() As Short
            Get
                Return Me._Oletus
            End Get
            Set
                Me.ReportPropertyChanging("Oletus")
                Me._Oletus = StructuralObject.SetValidValue(Value, "Oletus")
                Me.ReportPropertyChanged("Oletus")
            End Set
        End Property
        Private _Oletus As Short
        
        '''<summary>
        '''There are no comments for YleLetter in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleLetter", "YleLetter")>  _
        Public Property YleLetters() As EntityCollection(Of YleLetter)
            Get
                ' Returns the EntityCollection of the YleLetterLibraryYleLetter relationship for
                ' the YleLetter role. This is the many end of the reference exposed as
                ' YleLetter.YleLetterLibrary, so adding a letter here and setting that letter's
                ' YleLetterLibrary describe the same link, and Entity Framework keeps both ends
                ' consistent.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleLetter)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetter")
            End Get
            Set
                ' The setter lets DataContract deserialization restore the collection: a Nothing
                ' value is ignored, and any other collection is handed to
                ' InitializeRelatedCollection as this entity's end of the relationship. XmlIgnore
                ' and SoapIgnore keep the XML and SOAP serializers from walking these links, while
                ' DataContractAttribute(IsReference:=true) lets the library, letter, library cycle
                ' serialize without repeating objects.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleLetter)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetter", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleRuleLibrary in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleRuleLibrary", "YleRuleLibrary")>  _
        Public Property YleRuleLibraries() As EntityCollection(Of YleRuleLibrary)
            Get
                ' Reaches the YleRuleLibrary entities of the YleLetterLibraryYleRuleLibrary
                ' relationship. Because the relationship and role are plain strings, a name that
                ' does not match the model fails only at run time, when this getter runs.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleRuleLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleRuleLibrary")
            End Get
            Set
                ' Same rule as the other collection setters: Nothing leaves the existing
                ' relationship end untouched.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleRuleLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleRuleLibrary", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleResourceTitle in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleResourceTitle", "YleResourceTitle")>  _
        Public Property YleResourceTitles() As EntityCollection(Of YleResourceTitle)
            Get
                ' Many end of YleLetterLibraryYleResourceTitle; its counterpart is
                ' YleResourceTitle.YleLetterLibrary, so the collection holds only the
                ' YleResourceTitle entities that the context has loaded or attached.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleResourceTitle)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleResourceTitle")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleResourceTitle)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleResourceTitle", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleProcurementType in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleProcurementType", "YleProcurementType")>  _
        Public Property YleProcurementTypes() As EntityCollection(Of YleProcurementType)
            Get
                ' Counterpart of YleProcurementType.YleLetterLibrary through the
                ' YleLetterLibraryYleProcurementType relationship, so both classes must use this
                ' exact relationship name.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleProcurementType)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleProcurementType")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleProcurementType)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleProcurementType", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleResponsibilityTitle in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleResponsibilityTitle", "YleResponsibilityTitle")>  _
        Public Property YleResponsibilityTitles() As EntityCollection(Of YleResponsibilityTitle)
            Get
                ' Many end of YleLetterLibraryYleResponsibilityTitle, with role
                ' YleResponsibilityTitle. Like the other four collection properties, it has a
                ' setter that ignores Nothing.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleResponsibilityTitle)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleResponsibilityTitle")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleResponsibilityTitle)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleResponsibilityTitle", value)
                End If
            End Set
        End Property
        
    End Class
End Namespace
