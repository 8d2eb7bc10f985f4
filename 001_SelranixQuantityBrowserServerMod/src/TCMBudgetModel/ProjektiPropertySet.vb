' Defines an Entity Framework entity for one ProjektiPropertySet row. The row holds a required
' name and an optional string value, scoped by a project id number, a source-application string
' and a user name, plus an optional creation time. Values sit in private fields, and every setter
' wraps its write in the EntityObject change notifications so the ObjectContext tracks edits. The
' shared factory sets the key and the four required members. Unlike the other entities shown, this
' class has no navigation properties, so its tie to a project exists only as the Projekti_ID
' number.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    ''' <summary>
    ''' Serializable allows binary serialization, EdmEntityType binds the class to the
    ''' ProjektiPropertySet type in the TCMBudgetModel model, and DataContract with
    ''' IsReference:=true keeps object identity when instances go through DataContractSerializer.
    ''' </summary>
    <Serializable()> _
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ProjektiPropertySet")> _
    <DataContractAttribute(IsReference:=true)> _
    Public Class ProjektiPropertySet
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
    
        '''<summary>
        ''' Create a new ProjektiPropertySet object.
        '''</summary>
        '''<param name="projektiPropertySet_ID">Initial value of the ProjektiPropertySet_ID property.</param>
        '''<param name="projekti_ID">Initial value of the Projekti_ID property.</param>
        '''<param name="sourceApplication">Initial value of the SourceApplication property.</param>
        '''<param name="userName">Initial value of the UserName property.</param>
        '''<param name="propertyName">Initial value of the PropertyName property.</param>
        Public Shared Function CreateProjektiPropertySet(ByVal projektiPropertySet_ID As Global.System.Int32, ByVal projekti_ID As Global.System.Int32, ByVal sourceApplication As Global.System.String, ByVal userName As Global.System.String, ByVal propertyName As Global.System.String) As ProjektiPropertySet
            ' Only the non-nullable members are parameters, so PropertyValue and CreateTime remain
            ' Nothing until set. A Nothing sourceApplication, userName or propertyName throws from
            ' its setter, and no object is returned.
            Dim newProjektiPropertySet As ProjektiPropertySet = New ProjektiPropertySet()
            newProjektiPropertySet.ProjektiPropertySet_ID = projektiPropertySet_ID
            newProjektiPropertySet.Projekti_ID = projekti_ID
            newProjektiPropertySet.SourceApplication = sourceApplication
            newProjektiPropertySet.UserName = userName
            newProjektiPropertySet.PropertyName = propertyName
            Return newProjektiPropertySet
        End Function

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property ProjektiPropertySet_ID() As Global.System.Int32
            Get
                Return Me._ProjektiPropertySet_ID
            End Get
            Set(ByVal value As Global.System.Int32)
                ' Key property: an unchanged value produces no notifications. This matters when
                ' the factory passes 0, which is already the default of a new instance.
                If (Me._ProjektiPropertySet_ID <> value) Then
                    Me.ReportPropertyChanging("ProjektiPropertySet_ID")
                    Me._ProjektiPropertySet_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjektiPropertySet_ID")
                    Me.ReportPropertyChanged("ProjektiPropertySet_ID")
                End If
            End Set
        End Property
        Private _ProjektiPropertySet_ID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property Projekti_ID() As Global.System.Int32
            Get
                Return Me._Projekti_ID
            End Get
            Set(ByVal value As Global.System.Int32)
                Me.ReportPropertyChanging("Projekti_ID")
                ' Projekti_ID is a plain Int32 with no relationship behind it in this class, so
                ' nothing here checks that a matching project exists.
                Me._Projekti_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Projekti_ID")
                Me.ReportPropertyChanged("Projekti_ID")
            End Set
        End Property
        Private _Projekti_ID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property SourceApplication() As Global.System.String
            Get
                Return Me._SourceApplication
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("SourceApplication")
                ' false makes SourceApplication required: Nothing throws a ConstraintException
                ' after ReportPropertyChanging has already run, while an empty string is stored.
                Me._SourceApplication = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "SourceApplication")
                Me.ReportPropertyChanged("SourceApplication")
            End Set
        End Property
        Private _SourceApplication As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property UserName() As Global.System.String
            Get
                Return Me._UserName
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("UserName")
                ' Required in the same way as SourceApplication; Nothing is rejected, and any
                ' other string, including an empty one, is kept as given.
                Me._UserName = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property CreateTime() As Global.System.Nullable(Of Global.System.DateTime)
            Get
                Return Me._CreateTime
            End Get
            Set(ByVal value As Global.System.Nullable(Of Global.System.DateTime))
                Me.ReportPropertyChanging("CreateTime")
                ' This class never fills CreateTime itself. It holds whatever a caller or the
                ' loaded row supplies, and may stay Nothing.
                Me._CreateTime = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Global.System.DateTime)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property PropertyName() As Global.System.String
            Get
                Return Me._PropertyName
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("PropertyName")
                ' PropertyName is required. Assigning the same name again still raises both
                ' notifications, because only the key setter compares values.
                Me._PropertyName = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "PropertyName")
                Me.ReportPropertyChanged("PropertyName")
            End Set
        End Property
        Private _PropertyName As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property PropertyValue() As Global.System.String
            Get
                Return Me._PropertyValue
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("PropertyValue")
                ' true allows Nothing, so a missing value and an empty string remain distinct
                ' states for PropertyValue.
                Me._PropertyValue = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "PropertyValue")
                Me.ReportPropertyChanged("PropertyValue")
            End Set
        End Property
        Private _PropertyValue As Global.System.String

    End Class

End Namespace
