' Defines four Entity Framework entity classes for the TCMBudgetModel conceptual model, each
' mapped by attributes to an entity type of the same name. Each class holds its column values in
' private backing fields. Each public scalar property passes writes through the inherited
' change-reporting calls and StructuralObject.SetValidValue, so a tracking context sees every edit
' and rejects nulls on non-nullable columns. Relationships are not stored in fields: each
' navigation property asks the entity's RelationshipManager for a reference or collection by
' relationship name and target role. The shared Create functions build a new, detached instance
' with only the required columns set; optional columns and relationships are filled in afterwards.
Imports System.Runtime.Serialization

Namespace TCMBudgetModel
    
    ''' <summary>
    ''' The DataContract with IsReference true makes the WCF serializer write each instance once and
    ''' refer back to it. That lets graphs with back-links, such as a library and its titles,
    ''' serialize without looping. Serializable covers the binary formatter.
    ''' </summary>
    <Serializable(),  _
     Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleResponsibilityTitle"),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class YleResponsibilityTitle
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
        
        ''' <summary>
        ''' Sets only the three non-nullable scalars and no relationship, so the result is detached
        ''' and has YleLetterLibrary empty. The values go through the property setters, so passing
        ''' Nothing for code throws from SetValidValue in the Code setter before the object is
        ''' returned. The key Guid is used as given; nothing here generates one, so the caller must
        ''' supply a distinct Guid.
        ''' </summary>
        Public Shared Function CreateYleResponsibilityTitle(ByVal yleResponsibilityTitle_ID As Global.System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleResponsibilityTitle
            Return New YleResponsibilityTitle() With {.YleResponsibilityTitle_ID = yleResponsibilityTitle_ID, .Code = code, .YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID}
        End Function
        
        ''' <summary>
        ''' EntityKeyProperty true makes this Guid the entity key the context uses for identity and
        ''' for matching tracked objects.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleResponsibilityTitle_ID() As Global.System.Guid
            Get
                Return Me._YleResponsibilityTitle_ID
            End Get
            Set
                ' The inequality test lets the same key be reassigned without raising change
                ' notifications. The Entity Framework refuses changes to key members of an entity
                ' the context is tracking, so an unguarded setter would fail even when the value
                ' had not changed.
                If (Me._YleResponsibilityTitle_ID <> value) Then
                    Me.ReportPropertyChanging("YleResponsibilityTitle_ID")
                    ' For a value type such as Guid, SetValidValue only hands the value back; the
                    ' name argument is used in error messages.
                    Me._YleResponsibilityTitle_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleResponsibilityTitle_ID")
                    Me.ReportPropertyChanged("YleResponsibilityTitle_ID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing field read and written only through the property above, so every write goes
        ''' through change reporting.
        ''' </summary>
        Private _YleResponsibilityTitle_ID As Global.System.Guid
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                ' Unlike the key setter, this one reports a change on every assignment, including
                ' one that repeats the current value.
                Me.ReportPropertyChanging("Code")
                ' The false argument declares the column non-nullable, so assigning Nothing throws
                ' a constraint exception here and leaves _Code unchanged. An empty string is
                ' accepted.
                Me._Code = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._YleLitteraNimikkeisto_ID
            End Get
            Set
                ' Holds the integer exactly as given; nothing in this class checks it against the
                ' related YleLetterLibrary, so the two can disagree.
                Me.ReportPropertyChanging("YleLitteraNimikkeisto_ID")
                Me._YleLitteraNimikkeisto_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _YleLitteraNimikkeisto_ID As Integer
        
        ''' <summary>
        ''' XmlIgnore and SoapIgnore keep the related library out of XML and SOAP output, while
        ''' DataMember keeps it in WCF data-contract output, where IsReference handles the cycle
        ''' back to this title.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleResponsibilityTitle", "YleLetterLibrary"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibrary() As YleLetterLibrary
            Get
                ' Reads the single-valued end of the YleLetterLibraryYleResponsibilityTitle
                ' relationship. The result is Nothing when no library is attached or loaded for
                ' this title.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleLetterLibrary").Value
            End Get
            Set
                ' Assigning a library replaces any earlier one on this end of the relationship.
                ' Assigning Nothing removes the relationship rather than storing a null.
                CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleLetterLibrary").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Browsable false hides the raw EntityReference from property grids and designers; code
        ''' uses it to load the library or read its EntityKey without fetching it.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibraryReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of YleLetterLibrary)
            Get
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleLetterLibrary")
            End Get
            Set
                ' Nothing is ignored, so the existing reference object is never cleared through
                ' this setter. A non-null reference is attached as this entity's end, which is how
                ' a deserialized reference is reconnected.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResponsibilityTitle", "YleLetterLibrary", value)
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the same serialization attributes as the other entities. Its one relationship is the
    ''' many side of YleRuleLibraryYleRule, so each rule belongs to at most one library.
    ''' </summary>
    <Serializable(),  _
     Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleRule"),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class YleRule
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
        
        ''' <summary>
        ''' Sets the integer key plus the five non-nullable columns; Panoslaji through JarjestysNro
        ''' and upsize_ts stay Nothing. Example: CreateYleRule(1, 7, 0, "A", "B", "C") gives ID 1,
        ''' YleSaannosto_ID 7, Summaus 0 and the three strings. Passing Nothing for any of the three
        ''' strings throws in the matching setter.
        ''' </summary>
        Public Shared Function CreateYleRule(ByVal id As Integer, ByVal yleSaannosto_ID As Integer, ByVal summaus As Short, ByVal luokka As String, ByVal rakenneLuokka As String, ByVal rakenneKoodi As String) As YleRule
            Return New YleRule() With {.ID = id, .YleSaannosto_ID = yleSaannosto_ID, .Summaus = summaus, .Luokka = luokka, .RakenneLuokka = rakenneLuokka, .RakenneKoodi = rakenneKoodi}
        End Function
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set
                ' Reassigning the same ID skips change reporting; a different ID on a tracked rule
                ' is refused by the framework once the change is reported.
                If (Me._ID <> value) Then
                    Me.ReportPropertyChanging("ID")
                    Me._ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID")
                    Me.ReportPropertyChanged("ID")
                End If
            End Set
        End Property
        Private _ID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleSaannosto_ID() As Integer
            Get
                Return Me._YleSaannosto_ID
            End Get
            Set
                ' Non-key integer, so it is reported as changed on each assignment, even one that
                ' repeats the current value.
                Me.ReportPropertyChanging("YleSaannosto_ID")
                Me._YleSaannosto_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleSaannosto_ID")
                Me.ReportPropertyChanged("YleSaannosto_ID")
            End Set
        End Property
        Private _YleSaannosto_ID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Panoslaji() As String
            Get
                Return Me._Panoslaji
            End Get
            Set
                ' The columns from Panoslaji through Yksikko are all optional strings and share
                ' this pattern.
                Me.ReportPropertyChanging("Panoslaji")
                ' The true argument allows Nothing, so clearing this column is valid and still
                ' reported as a change.
                Me._Panoslaji = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Panoslaji")
                Me.ReportPropertyChanged("Panoslaji")
            End Set
        End Property
        Private _Panoslaji As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Panos() As String
            Get
                Return Me._Panos
            End Get
            Set
                Me.ReportPropertyChanging("Panos")
                Me._Panos = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Panos")
                Me.ReportPropertyChanged("Panos")
            End Set
        End Property
        Private _Panos As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Panosalaryhma() As String
            Get
                Return Me._Panosalaryhma
            End Get
            Set
                Me.ReportPropertyChanging("Panosalaryhma")
                Me._Panosalaryhma = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Panosalaryhma")
                Me.ReportPropertyChanged("Panosalaryhma")
            End Set
        End Property
        Private _Panosalaryhma As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Koodi() As String
            Get
                Return Me._Koodi
            End Get
            Set
                Me.ReportPropertyChanging("Koodi")
                Me._Koodi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Koodi")
                Me.ReportPropertyChanged("Koodi")
            End Set
        End Property
        Private _Koodi As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Erittelykoodi() As String
            Get
                Return Me._Erittelykoodi
            End Get
            Set
                Me.ReportPropertyChanging("Erittelykoodi")
                Me._Erittelykoodi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Erittelykoodi")
                Me.ReportPropertyChanged("Erittelykoodi")
            End Set
        End Property
        Private _Erittelykoodi As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Littera() As String
            Get
                Return Me._Littera
            End Get
            Set
                Me.ReportPropertyChanging("Littera")
                Me._Littera = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Littera")
                Me.ReportPropertyChanged("Littera")
            End Set
        End Property
        Private _Littera As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Yksikko() As String
            Get
                Return Me._Yksikko
            End Get
            Set
                Me.ReportPropertyChanging("Yksikko")
                Me._Yksikko = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Yksikko")
                Me.ReportPropertyChanged("Yksikko")
            End Set
        End Property
        Private _Yksikko As String
        
        ''' <summary>
        ''' Short maps to a 16-bit column; a wider value has to be narrowed by the caller before it
        ''' reaches this property.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Summaus() As Short
            Get
                Return Me._Summaus
            End Get
            Set
                Me.ReportPropertyChanging("Summaus")
                ' SetValidValue does no range check on a Short; any value from -32768 to 32767 is
                ' stored as given.
                Me._Summaus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Summaus")
                Me.ReportPropertyChanged("Summaus")
            End Set
        End Property
        Private _Summaus As Short
        
        ''' <summary>
        ''' Nullable(Of Double) lets the column hold no value. The factory leaves it as Nothing, so
        ''' code that sorts or computes with it must handle the empty case.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property JarjestysNro() As Global.System.Nullable(Of Double)
            Get
                Return Me._JarjestysNro
            End Get
            Set
                Me.ReportPropertyChanging("JarjestysNro")
                ' This overload takes a nullable value type and needs no nullability flag; Nothing
                ' passes straight through.
                Me._JarjestysNro = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "JarjestysNro")
                Me.ReportPropertyChanged("JarjestysNro")
            End Set
        End Property
        Private _JarjestysNro As Global.System.Nullable(Of Double)
        
        ''' <summary>
        ''' Optional binary column. The getter and setter go through StructuralObject helpers rather
        ''' than returning the field directly.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' GetValidValue is the helper the framework uses to hand byte array values out, so
                ' callers get the column through the same path as other binary properties.
                Return Global.System.Data.Objects.DataClasses.StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                ' The true argument allows Nothing, so a rule with no stored bytes is valid.
                Me._upsize_ts = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Luokka() As String
            Get
                Return Me._Luokka
            End Get
            Set
                ' Luokka, RakenneLuokka and RakenneKoodi are the three required strings, matching
                ' the three string arguments of CreateYleRule.
                Me.ReportPropertyChanging("Luokka")
                ' The false argument rejects Nothing with a constraint exception; this is the
                ' check that makes the factory's string arguments mandatory.
                Me._Luokka = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Luokka")
                Me.ReportPropertyChanged("Luokka")
            End Set
        End Property
        Private _Luokka As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property RakenneLuokka() As String
            Get
                Return Me._RakenneLuokka
            End Get
            Set
                Me.ReportPropertyChanging("RakenneLuokka")
                Me._RakenneLuokka = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "RakenneLuokka")
                Me.ReportPropertyChanged("RakenneLuokka")
            End Set
        End Property
        Private _RakenneLuokka As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property RakenneKoodi() As String
            Get
                Return Me._RakenneKoodi
            End Get
            Set
                Me.ReportPropertyChanging("RakenneKoodi")
                Me._RakenneKoodi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "RakenneKoodi")
                Me.ReportPropertyChanged("RakenneKoodi")
            End Set
        End Property
        Private _RakenneKoodi As String
        
        ''' <summary>
        ''' The single-valued side of YleRuleLibraryYleRule; YleRuleLibrary.YleRules is the
        ''' collection side of the same relationship.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleRuleLibraryYleRule", "YleRuleLibrary"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleRuleLibrary() As YleRuleLibrary
            Get
                ' Is Nothing when the rule has no library attached or loaded; no scalar library ID
                ' is kept on this class.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleRuleLibrary)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRuleLibrary").Value
            End Get
            Set
                ' Assigning a library moves the rule to that library's side of the relationship.
                ' Assigning Nothing detaches it from its current library.
                CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleRuleLibrary)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRuleLibrary").Value = value
            End Set
        End Property
        
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleRuleLibraryReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of YleRuleLibrary)
            Get
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleRuleLibrary)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRuleLibrary")
            End Get
            Set
                ' A null reference is ignored, so deserializing without the reference keeps the
                ' one the RelationshipManager already holds.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleRuleLibrary)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRuleLibrary", value)
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The one side of YleRuleLibraryYleRule, exposing its rules as a collection, and the many side
    ''' of YleLetterLibraryYleRuleLibrary, pointing to one letter library.
    ''' </summary>
    <Serializable(),  _
     Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleRuleLibrary"),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class YleRuleLibrary
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
        
        ''' <summary>
        ''' Only the key and YleLitteranimikkeisto_ID are required. Selite and upsize_ts stay
        ''' Nothing, and YleRules starts as an empty collection obtained from the
        ''' RelationshipManager.
        ''' </summary>
        Public Shared Function CreateYleRuleLibrary(ByVal id As Integer, ByVal yleLitteranimikkeisto_ID As Integer) As YleRuleLibrary
            Return New YleRuleLibrary() With {.ID = id, .YleLitteranimikkeisto_ID = yleLitteranimikkeisto_ID}
        End Function
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set
                ' Same key guard as the other entities: an unchanged ID triggers no notifications,
                ' so the same value can be reassigned safely.
                If (Me._ID <> value) Then
                    Me.ReportPropertyChanging("ID")
                    Me._ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID")
                    Me.ReportPropertyChanged("ID")
                End If
            End Set
        End Property
        Private _ID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleLitteranimikkeisto_ID() As Integer
            Get
                Return Me._YleLitteranimikkeisto_ID
            End Get
            Set
                ' Kept as a plain integer; the class does not compare it with the YleLetterLibrary
                ' navigation property.
                Me.ReportPropertyChanging("YleLitteranimikkeisto_ID")
                Me._YleLitteranimikkeisto_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleLitteranimikkeisto_ID")
                Me.ReportPropertyChanged("YleLitteranimikkeisto_ID")
            End Set
        End Property
        Private _YleLitteranimikkeisto_ID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Selite() As String
            Get
                Return Me._Selite
            End Get
            Set
                ' Optional text column: Nothing is allowed and still reported as a change.
                Me.ReportPropertyChanging("Selite")
                Me._Selite = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Selite")
                Me.ReportPropertyChanged("Selite")
            End Set
        End Property
        Private _Selite As String
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' The same byte array handling as YleRule.upsize_ts, through
                ' StructuralObject.GetValidValue.
                Return Global.System.Data.Objects.DataClasses.StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                Me._upsize_ts = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        ''' <summary>
        ''' Navigates to the YleRule role of YleRuleLibraryYleRule. XML and SOAP serializers skip
        ''' it, while WCF data contracts include it.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleRuleLibraryYleRule", "YleRule"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleRules() As Global.System.Data.Objects.DataClasses.EntityCollection(Of YleRule)
            Get
                ' Returns the live EntityCollection owned by the RelationshipManager, so repeated
                ' reads return the same tracked collection. Adding or removing a rule here also
                ' sets or clears that rule's YleRuleLibrary.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleRule)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRule")
            End Get
            Set
                ' A non-null collection is attached as this entity's rule collection, which is how
                ' a deserialized collection is reconnected. Nothing is ignored, so the rules can't
                ' be cleared by assigning Nothing; remove them from the collection instead.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleRule)("TCMBudgetModel.YleRuleLibraryYleRule", "YleRule", value)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The single-valued end of YleLetterLibraryYleRuleLibrary, so a rule library belongs to at
        ''' most one letter library.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleRuleLibrary", "YleLetterLibrary"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibrary() As YleLetterLibrary
            Get
                ' Is Nothing when no letter library is attached or loaded.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleLetterLibrary").Value
            End Get
            Set
                ' Setting Nothing drops the relationship; setting a library replaces the previous
                ' one.
                CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleLetterLibrary").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hidden from designers; gives access to the EntityReference itself, for example to load
        ''' the letter library explicitly.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibraryReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of YleLetterLibrary)
            Get
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleLetterLibrary")
            End Get
            Set
                ' Ignores Nothing for the same reason as the other reference setters: it only
                ' reconnects a supplied reference.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleRuleLibrary", "YleLetterLibrary", value)
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Links a YleLetter to a YleResourceTitle through two single-valued relationships. It also
    ''' carries its own numeric columns and the required Unit text.
    ''' </summary>
    <Serializable(),  _
     Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleWorkingGroup"),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class YleWorkingGroup
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
        
        ''' <summary>
        ''' All seven scalars are non-nullable, so the factory takes them all and the entity has no
        ''' optional columns. Example: CreateYleWorkingGroup(g1, 12, g2, 3, 50.0, 1.5, "h") stores
        ''' exactly those values. Unit Nothing throws in the Unit setter. The YleLetter and
        ''' YleResourceTitle navigation properties start empty.
        ''' </summary>
        Public Shared Function CreateYleWorkingGroup(ByVal yleWorkingGroup_ID As Global.System.Guid, ByVal yleLitterarivi_ID As Integer, ByVal yleResourceTitle_ID As Global.System.Guid, ByVal amount As Integer, ByVal participantPercent As Double, ByVal workingConsumption As Double, ByVal unit As String) As YleWorkingGroup
            Return New YleWorkingGroup() With {.YleWorkingGroup_ID = yleWorkingGroup_ID, .YleLitterarivi_ID = yleLitterarivi_ID, .YleResourceTitle_ID = yleResourceTitle_ID, .Amount = amount, .ParticipantPercent = participantPercent, .WorkingConsumption = workingConsumption, .Unit = unit}
        End Function
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleWorkingGroup_ID() As Global.System.Guid
            Get
                Return Me._YleWorkingGroup_ID
            End Get
            Set
                ' An unchanged Guid skips change reporting, which avoids the framework's refusal
                ' of key edits on a tracked entity when nothing changed.
                If (Me._YleWorkingGroup_ID <> value) Then
                    Me.ReportPropertyChanging("YleWorkingGroup_ID")
                    Me._YleWorkingGroup_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleWorkingGroup_ID")
                    Me.ReportPropertyChanged("YleWorkingGroup_ID")
                End If
            End Set
        End Property
        Private _YleWorkingGroup_ID As Global.System.Guid
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleLitterarivi_ID() As Integer
            Get
                Return Me._YleLitterarivi_ID
            End Get
            Set
                ' YleLitterarivi_ID is stored as given; nothing here ties it to the YleLetter
                ' navigation property.
                Me.ReportPropertyChanging("YleLitterarivi_ID")
                Me._YleLitterarivi_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleLitterarivi_ID")
                Me.ReportPropertyChanged("YleLitterarivi_ID")
            End Set
        End Property
        Private _YleLitterarivi_ID As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleResourceTitle_ID() As Global.System.Guid
            Get
                Return Me._YleResourceTitle_ID
            End Get
            Set
                ' The Guid is stored independently of the YleResourceTitle navigation property
                ' below, and this class does not sync the two.
                Me.ReportPropertyChanging("YleResourceTitle_ID")
                Me._YleResourceTitle_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "YleResourceTitle_ID")
                Me.ReportPropertyChanged("YleResourceTitle_ID")
            End Set
        End Property
        Private _YleResourceTitle_ID As Global.System.Guid
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Amount() As Integer
            Get
                Return Me._Amount
            End Get
            Set
                Me.ReportPropertyChanging("Amount")
                ' Any Integer is accepted, including zero and negatives; SetValidValue checks no
                ' range for value types.
                Me._Amount = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Amount")
                Me.ReportPropertyChanged("Amount")
            End Set
        End Property
        Private _Amount As Integer
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ParticipantPercent() As Double
            Get
                Return Me._ParticipantPercent
            End Get
            Set
                Me.ReportPropertyChanging("ParticipantPercent")
                ' Stored exactly as given with no bounds check, so this class does not enforce any
                ' particular percentage scale.
                Me._ParticipantPercent = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ParticipantPercent")
                Me.ReportPropertyChanged("ParticipantPercent")
            End Set
        End Property
        Private _ParticipantPercent As Double
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property WorkingConsumption() As Double
            Get
                Return Me._WorkingConsumption
            End Get
            Set
                Me.ReportPropertyChanging("WorkingConsumption")
                ' Any Double is accepted here, including NaN and infinities, since SetValidValue
                ' does not validate floating values.
                Me._WorkingConsumption = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "WorkingConsumption")
                Me.ReportPropertyChanged("WorkingConsumption")
            End Set
        End Property
        Private _WorkingConsumption As Double
        
        <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set
                Me.ReportPropertyChanging("Unit")
                ' Required text: Nothing throws a constraint exception, but an empty string is
                ' stored.
                Me._Unit = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
        
        ''' <summary>
        ''' The single-valued end of YleLetterYleWorkingGroup; XML and SOAP serializers skip it,
        ''' while data contracts include it.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterYleWorkingGroup", "YleLetter"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleLetter() As YleLetter
            Get
                ' Is Nothing when no YleLetter is attached or loaded for this group.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetter)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleLetter").Value
            End Get
            Set
                ' Assigning a letter replaces the current one; Nothing removes the relationship.
                CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetter)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleLetter").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Browsable false keeps the raw reference out of designers; it exposes loading and the
        ''' EntityKey of the related YleLetter.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of YleLetter)
            Get
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetter)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleLetter")
            End Get
            Set
                ' Ignores Nothing; a non-null reference is attached as this entity's end, as after
                ' deserialization.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetter)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleLetter", value)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The single-valued end of YleResourceTitleYleWorkingGroup, a second relationship
        ''' independent of the one to YleLetter.
        ''' </summary>
        <Global.System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleResourceTitleYleWorkingGroup", "YleResourceTitle"),  _
         Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.Xml.Serialization.SoapIgnoreAttribute(),  _
         DataMemberAttribute()>  _
        Public Property YleResourceTitle() As YleResourceTitle
            Get
                ' Is Nothing when no resource title is attached or loaded.
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleResourceTitle)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleResourceTitle").Value
            End Get
            Set
                ' Replaces or, with Nothing, removes the related title, leaving the
                ' YleResourceTitle_ID scalar as it was.
                CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleResourceTitle)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleResourceTitle").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hidden from designers; used to load the related title or read its key without fetching
        ''' it.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleResourceTitleReference() As Global.System.Data.Objects.DataClasses.EntityReference(Of YleResourceTitle)
            Get
                Return CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleResourceTitle)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleResourceTitle")
            End Get
            Set
                ' Ignores Nothing, so this setter can only attach a supplied reference, never
                ' clear one.
                If (Not (value) Is Nothing) Then
                    CType(Me,Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleResourceTitle)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleResourceTitle", value)
                End If
            End Set
        End Property
    End Class
    
End Namespace
