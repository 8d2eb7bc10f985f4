Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports SelraNix.QuantityBrowser.Server.Model.TCMBudgetModel


Namespace TCMBudgetModel
    
    '''<summary>
    ''' There are no comments for Selranix.QuantityBrowser.Server.Model.TCMBudgetModel.YleLetter in the schema.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleLetter"),  _
     DataContractAttribute(IsReference:=true),  _
     Serializable()>  _
    Public Class YleLetter
        Inherits EntityObject
        
        '''<summary>
        '''Create a new YleLetter object.
        '''</summary>
        '''<param name="id">Initial value of the ID property.</param>
        '''<param name="yleLitteranimikkeisto_ID">Initial value of the YleLitteranimikkeisto_ID property.</param>
        '''<param name="tunnus">Initial value of the Tunnus property.</param>
        '''<param name="kapasiteetti">Initial value of the Kapasiteetti property.</param>
        Public Shared Function CreateYleLetter(ByVal id As Integer, ByVal yleLitteranimikkeisto_ID As Integer, ByVal tunnus As String, ByVal kapasiteetti As Double) As YleLetter
            ' Builds a letter with every non-nullable scalar set; Selite, Yksikko and upsize_ts
            ' are left Nothing. The object is detached until a context adds it, so setting the key
            ' here cannot trip the rule that forbids key changes on tracked entities.
            Dim newYleLetter As New YleLetter()
            newYleLetter.ID = id
            newYleLetter.YleLitteranimikkeisto_ID = yleLitteranimikkeisto_ID
            ' A Nothing tunnus throws a ConstraintException here, and the partly filled object is
            ' simply dropped.
            newYleLetter.Tunnus = tunnus
            newYleLetter.Kapasiteetti = kapasiteetti
            Return newYleLetter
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
                ' On a tracked entity, reporting a change to a key property throws. This guard
                ' makes writing the same ID again a no-op instead of an error.
                If (Me._ID <> Value) Then
                    Me.ReportPropertyChanging("ID")
                    Me._ID = StructuralObject.SetValidValue(Value, "ID")
                    Me.ReportPropertyChanged("ID")
                End If
            End Set
        End Property
        Private _ID As Integer
        
        '''<summary>
        '''There are no comments for Property YleLitteranimikkeisto_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleLitteranimikkeisto_ID() As Integer
            Get
                Return Me._YleLitteranimikkeisto_ID
            End Get
            Set
                ' Non-key setters report without comparing old and new values, so writing the
                ' current value again still notifies the change tracker.
                Me.ReportPropertyChanging("YleLitteranimikkeisto_ID")
                Me._YleLitteranimikkeisto_ID = StructuralObject.SetValidValue(Value, "YleLitteranimikkeisto_ID")
                Me.ReportPropertyChanged("YleLitteranimikkeisto_ID")
            End Set
        End Property
        Private _YleLitteranimikkeisto_ID As Integer
        
        '''<summary>
        '''There are no comments for Property Tunnus in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Tunnus() As String
            Get
                Return Me._Tunnus
            End Get
            Set
                Me.ReportPropertyChanging("Tunnus")
                ' False marks the column as not nullable, so Nothing throws a ConstraintException
                ' and the field keeps its old value.
                Me._Tunnus = StructuralObject.SetValidValue(Value, false, "Tunnus")
                Me.ReportPropertyChanged("Tunnus")
            End Set
        End Property
        Private _Tunnus As String
        
        '''<summary>
        '''There are no comments for Property Selite in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Selite() As String
            Get
                Return Me._Selite
            End Get
            Set
                Me.ReportPropertyChanging("Selite")
                ' True allows Nothing, so a letter may have no description.
                Me._Selite = StructuralObject.SetValidValue(Value, true, "Selite")
                Me.ReportPropertyChanged("Selite")
            End Set
        End Property
        Private _Selite As String
        
        '''<summary>
        '''There are no comments for Property Yksikko in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Yksikko() As String
            Get
                Return Me._Yksikko
            End Get
            Set
                Me.ReportPropertyChanging("Yksikko")
                Me._Yksikko = StructuralObject.SetValidValue(Value, true, "Yksikko")
                Me.ReportPropertyChanged("Yksikko")
            End Set
        End Property
        Private _Yksikko As String
        
        '''<summary>
        '''There are no comments for Property upsize_ts in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' GetValidValue returns a copy of the array. Editing the returned bytes changes
                ' neither the stored value nor its tracked state; assign a new array through the
                ' setter instead.
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                ' The array is validated as nullable, so Nothing is accepted.
                Me._upsize_ts = StructuralObject.SetValidValue(Value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        '''<summary>
        '''There are no comments for Property Kapasiteetti in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Kapasiteetti() As Double
            Get
                Return Me._Kapasiteetti
            End Get
            Set
                Me.ReportPropertyChanging("Kapasiteetti")
                ' Kapasiteetti is a non-nullable Double with no range check here, so any Double is
                ' accepted and an unset letter holds 0.
                Me._Kapasiteetti = StructuralObject.SetValidValue(Value, "Kapasiteetti")
                Me.ReportPropertyChanged("Kapasiteetti")
            End Set
        End Property
        Private _Kapasiteetti As Double
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleLetter", "YleLetterLibrary")>  _
        Public Property YleLetterLibrary() As YleLetterLibrary
            Get
                ' Reads Nothing when the library is not set or not loaded. Assigning Nothing
                ' through the setter removes the link to the library.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetterLibrary").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibraryReference() As EntityReference(Of YleLetterLibrary)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetterLibrary")
            End Get
            Set
                ' Nothing is ignored so the existing reference object stays in place. The setter
                ' exists only so the DataMember can be restored on deserialization.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleLetter", "YleLetterLibrary", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleWorkingGroup in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterYleWorkingGroup", "YleWorkingGroup")>  _
        Public Property YleWorkingGroups() As EntityCollection(Of YleWorkingGroup)
            Get
                ' The relationship manager creates this collection on first access, so the getter
                ' never returns Nothing.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleWorkingGroup)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleWorkingGroup")
            End Get
            Set
                ' Nothing is ignored, which leaves the current collection and its members
                ' untouched.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleWorkingGroup)("TCMBudgetModel.YleLetterYleWorkingGroup", "YleWorkingGroup", value)
                End If
            End Set
        End Property
        
    End Class
End Namespace
