' Defines the ClassificationSystemGroup entity for the TCMBudgetModel namespace as an Entity
' Framework EntityObject, so the object context can track it and WCF can serialize it as a
' reference-preserving data contract. The shared factory fills every non-nullable scalar through
' the public setters. Each setter wraps its write between ReportPropertyChanging and
' ReportPropertyChanged, which lets the change tracker record the old value before the field
' moves. The Project1 and Project1Reference properties both work on a single relationship
' reference, held by the RelationshipManager rather than in a field of this class.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Server
Imports System.Xml.Serialization


Namespace TCMBudgetModel

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ClassificationSystemGroup")>  _
    Public Class ClassificationSystemGroup
        Inherits EntityObject
        
        '''<summary>
        ''' Create a new ClassificationSystemGroup object.
        '''</summary>
        '''<param name="id">Initial value of ID.</param>
        '''<param name="tunnus">Initial value of Tunnus.</param>
        '''<param name="projekti_ID">Initial value of Projekti_ID.</param>
        '''<param name="lukittu">Initial value of Lukittu.</param>
        '''<param name="summaSyotetty">Initial value of SummaSyotetty.</param>
        '''<param name="aluekorjausHuomioi">Initial value of AluekorjausHuomioi.</param>
        '''<param name="indeksiHuomioi">Initial value of IndeksiHuomioi.</param>
        '''<param name="muutKustannuksetHuomioi">Initial value of MuutKustannuksetHuomioi.</param>
        '''<param name="naytaRakennusosalaskelmassa">Initial value of NaytaRakennusosalaskelmassa.</param>
        '''<param name="calculateWithPercent">Initial value of CalculateWithPercent.</param>
        '''<param name="tyyppi">Initial value of Tyyppi.</param>
        '''<param name="ehto">Initial value of Ehto.</param>
        Public Shared Function CreateClassificationSystemGroup(ByVal id As Integer, ByVal tunnus As String, ByVal projekti_ID As Integer, ByVal lukittu As Short, ByVal summaSyotetty As Short, ByVal aluekorjausHuomioi As Short, ByVal indeksiHuomioi As Short, ByVal muutKustannuksetHuomioi As Short, ByVal naytaRakennusosalaskelmassa As Short, ByVal calculateWithPercent As Short, ByVal tyyppi As Short, ByVal ehto As String) As ClassificationSystemGroup
            ' Builds an unattached entity with only the non-nullable properties set. Selite,
            ' upsize_ts, ProsArvio, Summa, Valuutta, ProjectAreaGroup_ID, IncludeVAT and
            ' CoverGroup stay Nothing until assigned later.
            Dim systemGroup As New ClassificationSystemGroup()
            ' Goes through the ID setter, which compares against the field's default of 0. A call
            ' with id 0 therefore reports no change, while a call with id 5 runs the full
            ' changing/assign/changed sequence.
            systemGroup.ID = id
            ' Tunnus is declared non-nullable, so a Nothing argument makes SetValidValue throw
            ' here, and the factory returns no object.
            systemGroup.Tunnus = tunnus
            systemGroup.Projekti_ID = projekti_ID
            ' The Short arguments from here on are stored exactly as passed. No range or value
            ' check is made beyond what SetValidValue does for a Short, which accepts any value.
            systemGroup.Lukittu = lukittu
            systemGroup.SummaSyotetty = summaSyotetty
            systemGroup.AluekorjausHuomioi = aluekorjausHuomioi
            systemGroup.IndeksiHuomioi = indeksiHuomioi
            systemGroup.MuutKustannuksetHuomioi = muutKustannuksetHuomioi
            systemGroup.NaytaRakennusosalaskelmassa = naytaRakennusosalaskelmassa
            systemGroup.CalculateWithPercent = calculateWithPercent
            systemGroup.Tyyppi = tyyppi
            ' Ehto is also non-nullable, so Nothing here throws just as it does for Tunnus, after
            ' the earlier properties are already set.
            systemGroup.Ehto = ehto
            ' The entity is not added to any context here; the caller must attach or add it before
            ' the context tracks or saves it.
            Return systemGroup
        End Function

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set
                ' This is the only setter that skips work when the value is unchanged. Assigning
                ' the current key, for example setting 7 when ID is already 7, raises no change
                ' notification at all.
                If (Me._ID <> Value) Then
                    ' The order matters: the tracker is told about the change before the field is
                    ' overwritten, so it can still read the old value. ReportPropertyChanged then
                    ' closes the pair.
                    Me.ReportPropertyChanging("ID")
                    ' For an Integer, SetValidValue hands the value back unchanged, because a
                    ' non-nullable value type has no null to reject.
                    Me._ID = StructuralObject.SetValidValue(Value, "ID")
                    Me.ReportPropertyChanged("ID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing field for the entity key; it starts at 0 on a new object, which affects the
        ''' comparison in the ID setter.
        ''' </summary>
        Private _ID As Integer

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Tunnus() As String
            Get
                Return Me._Tunnus
            End Get
            Set
                ' Unlike ID, this setter has no equality check. Assigning the same string again
                ' still raises both notifications.
                Me.ReportPropertyChanging("Tunnus")
                ' The false argument marks Tunnus as non-nullable: SetValidValue throws a
                ' ConstraintException for Nothing, and the field keeps its old value.
                Me._Tunnus = StructuralObject.SetValidValue(Value, false, "Tunnus")
                Me.ReportPropertyChanged("Tunnus")
            End Set
        End Property
        Private _Tunnus As String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Selite() As String
            Get
                Return Me._Selite
            End Get
            Set
                Me.ReportPropertyChanging("Selite")
                ' The true argument lets Selite accept Nothing, which is stored as is, while any
                ' other string passes through unchanged.
                Me._Selite = StructuralObject.SetValidValue(Value, true, "Selite")
                Me.ReportPropertyChanged("Selite")
            End Set
        End Property
        Private _Selite As String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Projekti_ID() As Integer
            Get
                Return Me._Projekti_ID
            End Get
            Set
                Me.ReportPropertyChanging("Projekti_ID")
                ' Projekti_ID is stored in its own field. No code in this class ties it to the
                ' Project1 navigation reference, so setting one does not assign the other here.
                Me._Projekti_ID = StructuralObject.SetValidValue(Value, "Projekti_ID")
                Me.ReportPropertyChanged("Projekti_ID")
            End Set
        End Property
        Private _Projekti_ID As Integer

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' This is the only getter that reads through StructuralObject.GetValidValue
                ' instead of returning its field directly. That suits its Byte() type, and the
                ' value may be Nothing.
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                ' A Nothing array is accepted because the property is declared nullable; a
                ' non-null array is stored through SetValidValue.
                Me._upsize_ts = StructuralObject.SetValidValue(Value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Lukittu() As Short
            Get
                Return Me._Lukittu
            End Get
            Set
                Me.ReportPropertyChanging("Lukittu")
                ' Lukittu is a non-nullable Short and cannot hold Nothing. A new object holds 0
                ' unless the factory or caller sets it.
                Me._Lukittu = StructuralObject.SetValidValue(Value, "Lukittu")
                Me.ReportPropertyChanged("Lukittu")
            End Set
        End Property
        Private _Lukittu As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ProsArvio() As Nullable(Of Double)
            Get
                Return Me._ProsArvio
            End Get
            Set
                Me.ReportPropertyChanging("ProsArvio")
                ' Being Nullable(Of Double), ProsArvio can tell "no value" (Nothing) apart from an
                ' explicit 0.0. Both are stored and reported as distinct values.
                Me._ProsArvio = StructuralObject.SetValidValue(Value, "ProsArvio")
                Me.ReportPropertyChanged("ProsArvio")
            End Set
        End Property
        Private _ProsArvio As Nullable(Of Double)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Summa() As Nullable(Of Double)
            Get
                Return Me._Summa
            End Get
            Set
                Me.ReportPropertyChanging("Summa")
                ' Summa follows the same nullable pattern, so code reading it must handle HasValue
                ' being False on new or partly filled rows.
                Me._Summa = StructuralObject.SetValidValue(Value, "Summa")
                Me.ReportPropertyChanged("Summa")
            End Set
        End Property
        Private _Summa As Nullable(Of Double)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Valuutta() As String
            Get
                Return Me._Valuutta
            End Get
            Set
                Me.ReportPropertyChanging("Valuutta")
                ' Valuutta is passed with true for nullable, so unlike Tunnus and Ehto it accepts
                ' Nothing without throwing.
                Me._Valuutta = StructuralObject.SetValidValue(Value, true, "Valuutta")
                Me.ReportPropertyChanged("Valuutta")
            End Set
        End Property
        Private _Valuutta As String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SummaSyotetty() As Short
            Get
                Return Me._SummaSyotetty
            End Get
            Set
                Me.ReportPropertyChanging("SummaSyotetty")
                ' SummaSyotetty is one of the non-nullable Short properties that the factory
                ' always sets. Its setter reports a change even when the same number is assigned
                ' again.
                Me._SummaSyotetty = StructuralObject.SetValidValue(Value, "SummaSyotetty")
                Me.ReportPropertyChanged("SummaSyotetty")
            End Set
        End Property
        Private _SummaSyotetty As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property AluekorjausHuomioi() As Short
            Get
                Return Me._AluekorjausHuomioi
            End Get
            Set
                Me.ReportPropertyChanging("AluekorjausHuomioi")
                ' AluekorjausHuomioi follows the same Short pattern: any value is accepted and
                ' stored, with no range check in this class.
                Me._AluekorjausHuomioi = StructuralObject.SetValidValue(Value, "AluekorjausHuomioi")
                Me.ReportPropertyChanged("AluekorjausHuomioi")
            End Set
        End Property
        Private _AluekorjausHuomioi As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property IndeksiHuomioi() As Short
            Get
                Return Me._IndeksiHuomioi
            End Get
            Set
                Me.ReportPropertyChanging("IndeksiHuomioi")
                ' IndeksiHuomioi follows the same pattern; the class gives no meaning to
                ' particular values, so callers decide what each number means.
                Me._IndeksiHuomioi = StructuralObject.SetValidValue(Value, "IndeksiHuomioi")
                Me.ReportPropertyChanged("IndeksiHuomioi")
            End Set
        End Property
        Private _IndeksiHuomioi As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property MuutKustannuksetHuomioi() As Short
            Get
                Return Me._MuutKustannuksetHuomioi
            End Get
            Set
                Me.ReportPropertyChanging("MuutKustannuksetHuomioi")
                ' MuutKustannuksetHuomioi is stored and reported in the same
                ' changing/assign/changed order as the other scalar setters.
                Me._MuutKustannuksetHuomioi = StructuralObject.SetValidValue(Value, "MuutKustannuksetHuomioi")
                Me.ReportPropertyChanged("MuutKustannuksetHuomioi")
            End Set
        End Property
        Private _MuutKustannuksetHuomioi As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property NaytaRakennusosalaskelmassa() As Short
            Get
                Return Me._NaytaRakennusosalaskelmassa
            End Get
            Set
                Me.ReportPropertyChanging("NaytaRakennusosalaskelmassa")
                ' NaytaRakennusosalaskelmassa is non-nullable, so a new entity holds 0 unless the
                ' factory or caller sets it.
                Me._NaytaRakennusosalaskelmassa = StructuralObject.SetValidValue(Value, "NaytaRakennusosalaskelmassa")
                Me.ReportPropertyChanged("NaytaRakennusosalaskelmassa")
            End Set
        End Property
        Private _NaytaRakennusosalaskelmassa As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ProjectAreaGroup_ID() As Nullable(Of Integer)
            Get
                Return Me._ProjectAreaGroup_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectAreaGroup_ID")
                ' ProjectAreaGroup_ID is a nullable Integer; Nothing is a valid stored state, and
                ' the factory never sets it.
                Me._ProjectAreaGroup_ID = StructuralObject.SetValidValue(Value, "ProjectAreaGroup_ID")
                Me.ReportPropertyChanged("ProjectAreaGroup_ID")
            End Set
        End Property
        Private _ProjectAreaGroup_ID As Nullable(Of Integer)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property IncludeVAT() As Nullable(Of Short)
            Get
                Return Me._IncludeVAT
            End Get
            Set
                Me.ReportPropertyChanging("IncludeVAT")
                ' IncludeVAT is a Nullable(Of Short), unlike the non-nullable Short properties
                ' above, so it has a third state of Nothing besides any number.
                Me._IncludeVAT = StructuralObject.SetValidValue(Value, "IncludeVAT")
                Me.ReportPropertyChanged("IncludeVAT")
            End Set
        End Property
        Private _IncludeVAT As Nullable(Of Short)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property CoverGroup() As Nullable(Of Short)
            Get
                Return Me._CoverGroup
            End Get
            Set
                Me.ReportPropertyChanging("CoverGroup")
                ' CoverGroup is also Nullable(Of Short) and is left Nothing by the factory.
                Me._CoverGroup = StructuralObject.SetValidValue(Value, "CoverGroup")
                Me.ReportPropertyChanged("CoverGroup")
            End Set
        End Property
        Private _CoverGroup As Nullable(Of Short)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property CalculateWithPercent() As Short
            Get
                Return Me._CalculateWithPercent
            End Get
            Set
                Me.ReportPropertyChanging("CalculateWithPercent")
                ' CalculateWithPercent is non-nullable and always set by the factory, so a value
                ' from the factory path is never Nothing.
                Me._CalculateWithPercent = StructuralObject.SetValidValue(Value, "CalculateWithPercent")
                Me.ReportPropertyChanged("CalculateWithPercent")
            End Set
        End Property
        Private _CalculateWithPercent As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Tyyppi() As Short
            Get
                Return Me._Tyyppi
            End Get
            Set
                Me.ReportPropertyChanging("Tyyppi")
                ' Tyyppi is stored as given; this class does no check and no branching on its
                ' value.
                Me._Tyyppi = StructuralObject.SetValidValue(Value, "Tyyppi")
                Me.ReportPropertyChanged("Tyyppi")
            End Set
        End Property
        Private _Tyyppi As Short

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Ehto() As String
            Get
                Return Me._Ehto
            End Get
            Set
                Me.ReportPropertyChanging("Ehto")
                ' Ehto is passed with false for nullable, so assigning Nothing throws a
                ' ConstraintException before the field changes.
                Me._Ehto = StructuralObject.SetValidValue(Value, false, "Ehto")
                Me.ReportPropertyChanged("Ehto")
            End Set
        End Property
        Private _Ehto As String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnore(),  _
         SoapIgnore(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ClassificationSystemGroup", "Project1")>  _
        Public Property Project1() As Project1
            Get
                ' Looks up the reference end by relationship name and target role, then reads its
                ' Value. The result is Nothing when no Project1 is set or loaded for this entity.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ClassificationSystemGroup", "Project1").Value
            End Get
            Set
                ' Writes through the same reference object as the getter, so the change shows at
                ' once in Project1Reference. Assigning Nothing clears the related Project1.
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ClassificationSystemGroup", "Project1").Value = value
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property Project1Reference() As EntityReference(Of Project1)
            Get
                ' Returns the EntityReference itself rather than the related entity, which gives
                ' callers access to reference-level operations such as loading, plus its key
                ' information.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ClassificationSystemGroup", "Project1")
            End Get
            Set
                ' A Nothing assignment is ignored, so the reference already held by the
                ' RelationshipManager stays in place instead of being cleared.
                If (Not (value) Is Nothing) Then
                    ' Hands the supplied reference to the RelationshipManager under the same
                    ' relationship name and role used by the getters, so both properties then work
                    ' on that reference.
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1ClassificationSystemGroup", "Project1", value)
                End If
            End Set
        End Property
    End Class
End Namespace
