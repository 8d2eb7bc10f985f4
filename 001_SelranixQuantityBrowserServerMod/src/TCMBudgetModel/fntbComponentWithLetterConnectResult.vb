Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Namespace TCMBudgetModel
''' <summary>
''' NamespaceName and Name must match the model's complex type exactly. IsReference:=True keeps
''' object identity across data contract serialization, as in the quantity result type.
''' </summary>
<Serializable()>
<EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="fntbComponentWithLetterConnectResult")>
<DataContractAttribute(IsReference:=True)>
Public Class fntbComponentWithLetterConnectResult
    Inherits ComplexObject

    ''' <summary>
    ''' This type has no location, space or building element fields. It adds ComponentGroup and
    ''' PricePerUnit instead.
    ''' </summary>
    Private _ProjectID As Int32
    Private _ComponentID As Int32
    Private _CalculationCode As String
    Private _ClassCode As String
    Private _Code As String
    Private _Name As String
    ''' <summary>
    ''' Quantity and PricePerUnit are the only Double fields, and both are nullable, so a row may
    ''' carry either one without the other.
    ''' </summary>
    Private _Quantity As Nullable(Of Double)
    Private _Unit As String
    Private _ComponentGroup As String
    Private _ProjectLetterLibraryID As Nullable(Of Int32)
    Private _UserName As String
    Private _CreateTime As Nullable(Of Date)
    ''' <summary>
    ''' These counters are plain Int32s. An instance made with New instead of the factory reads 0
    ''' for each until set, and that 0 cannot be told apart from a 0 passed to the factory.
    ''' </summary>
    Private _LowerLevelQuantityLinkDifferent As Int32
    Private _LowerLevelQuantityLinkCount As Int32
    Private _LowerLevelQuantityRowCount As Int32
    Private _LetterCode As String
    Private _PricePerUnit As Nullable(Of Double)

    ''' <summary>
    ''' Sets only the non-nullable properties; the nullable ones start as Nothing. Passing Nothing
    ''' for calculationCode or classCode throws, because those setters reject null.
    ''' </summary>
    Public Shared Function CreatefntbComponentWithLetterConnectResult(projectID As Int32, componentID As Int32, calculationCode As String, classCode As String, lowerLevelQuantityLinkDifferent As Int32, lowerLevelQuantityLinkCount As Int32, lowerLevelQuantityRowCount As Int32) As fntbComponentWithLetterConnectResult
        ' The object is made with the parameterless constructor and then filled step by step. It
        ' is returned only after all seven assignments succeed.
        Dim entity As fntbComponentWithLetterConnectResult = New fntbComponentWithLetterConnectResult()
        entity.ProjectID = projectID
        entity.ComponentID = componentID
        ' If calculationCode is Nothing, the setter throws here. The local entity is abandoned and
        ' the caller gets the exception, never a half-filled instance.
        entity.CalculationCode = calculationCode
        entity.ClassCode = classCode
        ' The three counters are stored as given. No relation between them is checked here, and
        ' negative values pass.
        entity.LowerLevelQuantityLinkDifferent = lowerLevelQuantityLinkDifferent
        entity.LowerLevelQuantityLinkCount = lowerLevelQuantityLinkCount
        entity.LowerLevelQuantityRowCount = lowerLevelQuantityRowCount
        Return entity
    End Function

    ''' <summary>
    ''' Required Int32: it reads as 0 until assigned, since Nothing cannot be stored.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ProjectID() As Int32
        Get
            Return _ProjectID
        End Get
        Set(ByVal value As Int32)
            ' Changing must come before the write and Changed after it, each with the exact
            ' property name, or listeners see a stale or unannounced value.
            ReportPropertyChanging("ProjectID")
            ' An Int32 has nothing to reject, so the call yields value unchanged. No equality test
            ' comes first, so assigning the current value still raises both notices.
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property

    ''' <summary>
    ''' EntityKeyProperty:=False holds for every property of this type. None is a key, so nothing
    ''' here makes ComponentID unique across the returned rows.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ComponentID() As Int32
        Get
            Return _ComponentID
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ' Changed is raised only after the field holds the new value. A listener that reads
            ' ComponentID from its handler therefore sees the new number.
            ReportPropertyChanged("ComponentID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set(ByVal value As String)
            ' False makes the value required. Nothing throws a ConstraintException after Changing
            ' has been raised, and the old value stays in place.
            ReportPropertyChanging("CalculationCode")
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ClassCode() As String
        Get
            ' Returns the stored string exactly as written; no trimming or case change happens on
            ' read or write.
            Return _ClassCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ClassCode")
            ' Same rule as CalculationCode: only Nothing is rejected, so an empty or blank string
            ' is accepted as a ClassCode.
            _ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Code")
            ' True allows Nothing. Code and Name are independent optional values, so a row may
            ' have a name without a code, or a code without a name.
            _Code = StructuralObject.SetValidValue(value, True, "Code")
            ReportPropertyChanged("Code")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property

    ''' <summary>
    ''' Nothing is stored as is, not as 0, so a missing quantity stays distinguishable from a zero
    ''' quantity.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("Quantity")
            ' A quantity of 0 and a missing quantity are stored differently: 0.0 gives HasValue
            ' True, while Nothing gives HasValue False.
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Unit")
            ' Unit is a separate free string and nothing ties it to Quantity. A quantity can be
            ' stored with no unit, and a unit with no quantity.
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property

    ''' <summary>
    ''' Optional. Nothing and an empty string are both accepted and kept distinct.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ComponentGroup() As String
        Get
            Return _ComponentGroup
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ComponentGroup")
            ' The True argument lets ComponentGroup stay Nothing for rows that carry no group
            ' value.
            _ComponentGroup = StructuralObject.SetValidValue(value, True, "ComponentGroup")
            ReportPropertyChanged("ComponentGroup")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ProjectLetterLibraryID() As Nullable(Of Int32)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            ReportPropertyChanging("ProjectLetterLibraryID")
            ' When this is Nothing, reading .Value throws InvalidOperationException. Use HasValue
            ' first, or GetValueOrDefault, which gives 0.
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("UserName")
            ' No length or format check is made in this setter, so any string is stored as given.
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ReportPropertyChanging("CreateTime")
            ' The date is stored as given. This setter makes no time zone or Kind conversion, and
            ' Nothing stays Nothing.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkDifferent() As Int32
        Get
            Return _LowerLevelQuantityLinkDifferent
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityLinkDifferent")
            ' Same pass-through as the other required Int32 setters: any value, including 0 or a
            ' negative number, is stored.
            _LowerLevelQuantityLinkDifferent = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkDifferent")
            ReportPropertyChanged("LowerLevelQuantityLinkDifferent")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkCount() As Int32
        Get
            Return _LowerLevelQuantityLinkCount
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityLinkCount")
            ' LinkCount and RowCount are independent fields. Updating one raises notices for that
            ' property name only, not for the other counters.
            _LowerLevelQuantityLinkCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkCount")
            ReportPropertyChanged("LowerLevelQuantityLinkCount")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityRowCount() As Int32
        Get
            Return _LowerLevelQuantityRowCount
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityRowCount")
            _LowerLevelQuantityRowCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityRowCount")
            ReportPropertyChanged("LowerLevelQuantityRowCount")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LetterCode")
            ' LetterCode is optional in both result types. Nothing and an empty string are kept
            ' apart, because the setter stores each as given.
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property

    ''' <summary>
    ''' Nullable, like Quantity. Quantity 12.5 with PricePerUnit 40 gives 500. If either is Nothing,
    ''' VB's lifted multiplication gives Nothing, not 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property PricePerUnit() As Nullable(Of Double)
        Get
            Return _PricePerUnit
        End Get
        Set(ByVal value As Nullable(Of Double))
            ' SetValidValue passes a Nullable(Of Double) through unchanged. No range check is
            ' made, so negative prices are stored as given.
            ReportPropertyChanging("PricePerUnit")
            _PricePerUnit = StructuralObject.SetValidValue(value, "PricePerUnit")
            ReportPropertyChanged("PricePerUnit")
        End Set
    End Property
End Class
End Namespace
