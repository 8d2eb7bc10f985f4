' Defines the QProcurementLetter entity, which the Entity Framework object layer reads and writes
' for the TCMBudgetModel conceptual model and which WCF can serialise through its data contract.
' The shared factory sets exactly the seven properties marked as non-nullable entity key members.
' Every other property is nullable and stays empty until assigned. Each property setter follows
' the same path: an optional Changing hook, a change-tracker notification, validation and storage
' in a private backing field, a second notification, and then an optional Changed hook. Key
' setters skip that whole path when the new value equals the stored one; non-key setters never
' skip it.
Imports System.Data.Objects.DataClasses

Namespace TCMBudgetModel
''' <summary>
''' No Metadata Documentation available.
''' </summary>
<Global.System.Serializable(),
 Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="QProcurementLetter"),
 Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
Partial Public Class QProcurementLetter
    Inherits Global.System.Data.Objects.DataClasses.EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Create a new QProcurementLetter object.
    ''' </summary>
    ''' <param name="projekti_ID">Initial value of the Projekti_ID property.</param>
    ''' <param name="letter_ID">Initial value of the Letter_ID property.</param>
    ''' <param name="code">Initial value of the Code property.</param>
    ''' <param name="quantityLocked">Initial value of the QuantityLocked property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    ''' <param name="detailLevel">Initial value of the DetailLevel property.</param>
    ''' <param name="state">Initial value of the State property.</param>
    Public Shared Function CreateQProcurementLetter(projekti_ID As Integer, letter_ID As Integer, code As String, quantityLocked As Integer, userName As String, detailLevel As Short, state As Short) As QProcurementLetter
        ' Builds a detached instance and assigns only the key members, through their public
        ' setters, so the factory applies the same equality checks, validation and notifications
        ' as later edits. This method does not attach the object to any context; adding it to one
        ' before saving is left to the caller.
        Dim newLetter As New QProcurementLetter()
        ' Because key setters skip equal values, passing 0 (the field's default) leaves
        ' Projekti_ID at 0 without raising any notification. The resulting object is the same
        ' either way.
        newLetter.Projekti_ID = projekti_ID
        newLetter.Letter_ID = letter_ID
        ' A fresh instance holds Nothing in _Code, and VB string comparison treats Nothing and ""
        ' as equal. Passing either of them therefore skips the setter body, with no validation and
        ' no exception, and the field stays Nothing. Only a non-empty string such as "A1" is
        ' actually stored.
        newLetter.Code = code
        newLetter.QuantityLocked = quantityLocked
        ' Follows the same rule as Code: Nothing or "" leaves _UserName as Nothing without
        ' validation. A non-empty name passes the non-nullable check and is stored.
        newLetter.UserName = userName
        ' DetailLevel and State are Short, so their values must lie between -32768 and 32767. As
        ' with Projekti_ID, a value of 0 matches the default and raises no notification.
        newLetter.DetailLevel = detailLevel
        newLetter.State = state
        ' The returned object still holds Nothing in every nullable property, including
        ' CreateTime; those properties are filled by separate assignments after creation.
        Return newLetter
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjektiLitteraNimikkeisto_ID() As Global.System.Nullable(Of Integer)
        Get
            ' Getters read the backing field directly and run no hooks or notifications, so
            ' reading a property never affects change tracking.
            Return _ProjektiLitteraNimikkeisto_ID
        End Get
        Set
            ' This non-key setter has no equality check. Assigning the current value again still
            ' runs both hooks and both notifications.
            OnProjektiLitteraNimikkeisto_IDChanging(Value)
            ' This call must precede the field write, because the change tracker records the
            ' original value here. ReportPropertyChanged for a name only succeeds after a matching
            ' ReportPropertyChanging, so the two calls must stay paired and in this order.
            ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
            ' For a Nullable(Of Integer), SetValidValue returns the value as given, so Nothing is
            ' stored as an empty Nullable, which matches the IsNullable:=True mapping.
            _ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(Value, "ProjektiLitteraNimikkeisto_ID")
            ' This runs after the write, so PropertyChanged listeners and the tracker see the new
            ' value rather than the old one.
            ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            ' This hook runs last, after both notifications, so any implementation of it observes
            ' the committed value.
            OnProjektiLitteraNimikkeisto_IDChanged()
        End Set
    End Property
    ''' <summary>
    ''' The field starts with no value on every new instance, and the factory leaves it that way.
    ''' </summary>
    Private _ProjektiLitteraNimikkeisto_ID As Global.System.Nullable(Of Integer)
    Partial Private Sub OnProjektiLitteraNimikkeisto_IDChanging(value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnProjektiLitteraNimikkeisto_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Projekti_ID() As Integer
        Get
            Return _Projekti_ID
        End Get
        Set
            ' Key setters compare before doing anything. With Projekti_ID = 5, assigning 5 again
            ' exits with no hooks, notifications or validation, while assigning 6 runs the full
            ' sequence.
            If (_Projekti_ID <> Value) Then
                OnProjekti_IDChanging(Value)
                ' Entity Framework refuses key-member changes on an entity that a context already
                ' tracks, and it does so at this call. The equality guard above therefore also
                ' stops same-value reassignments from failing on tracked objects.
                ReportPropertyChanging("Projekti_ID")
                ' For a plain Integer, SetValidValue returns the value unchanged, so any Integer
                ' is accepted, including 0 and negative numbers.
                _Projekti_ID = StructuralObject.SetValidValue(Value, "Projekti_ID")
                ReportPropertyChanged("Projekti_ID")
                OnProjekti_IDChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Together with Letter_ID, Code, QuantityLocked, UserName, DetailLevel and State, this
    ''' property forms the entity key. The combination of all seven identifies one instance.
    ''' </summary>
    Private _Projekti_ID As Integer
    Partial Private Sub OnProjekti_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnProjekti_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Letter_ID() As Integer
        Get
            Return _Letter_ID
        End Get
        Set
            ' Letter_ID uses the same guarded key sequence as Projekti_ID, so reassigning its
            ' current value is a no-op.
            If (_Letter_ID <> Value) Then
                OnLetter_IDChanging(Value)
                ReportPropertyChanging("Letter_ID")
                _Letter_ID = StructuralObject.SetValidValue(Value, "Letter_ID")
                ReportPropertyChanged("Letter_ID")
                OnLetter_IDChanged()
            End If
        End Set
    End Property
    Private _Letter_ID As Integer
    Partial Private Sub OnLetter_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnLetter_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set
            ' The comparison is exact apart from the Nothing/"" equivalence, so "A " and "A"
            ' differ and a trailing space produces a different key value.
            If (_Code <> Value) Then
                OnCodeChanging(Value)
                ReportPropertyChanging("Code")
                ' Passing False marks Code as non-nullable. With _Code = "X", assigning Nothing
                ' passes the comparison above and SetValidValue then throws a ConstraintException,
                ' leaving "X" in place. By that point OnCodeChanging and ReportPropertyChanging
                ' have already run.
                _Code = StructuralObject.SetValidValue(Value, False, "Code")
                ReportPropertyChanged("Code")
                OnCodeChanged()
            End If
        End Set
    End Property
    Private _Code As String
    Partial Private Sub OnCodeChanging(value As String)
    End Sub
    Partial Private Sub OnCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set
            OnNameChanging(Value)
            ReportPropertyChanging("Name")
            ' Passing True lets Name hold Nothing; any string, including "", is stored exactly as
            ' given.
            _Name = StructuralObject.SetValidValue(Value, True, "Name")
            ReportPropertyChanged("Name")
            OnNameChanged()
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set
            OnUnitChanging(Value)
            ReportPropertyChanging("Unit")
            _Unit = StructuralObject.SetValidValue(Value, True, "Unit")
            ReportPropertyChanged("Unit")
            OnUnitChanged()
        End Set
    End Property
    Private _Unit As String
    Partial Private Sub OnUnitChanging(value As String)
    End Sub
    Partial Private Sub OnUnitChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ComponentQuantity() As Global.System.Nullable(Of Double)
        Get
            Return _ComponentQuantity
        End Get
        Set
            OnComponentQuantityChanging(Value)
            ReportPropertyChanging("ComponentQuantity")
            ' SetValidValue stores Doubles as given, so no range or sign check applies to
            ' ComponentQuantity here.
            _ComponentQuantity = StructuralObject.SetValidValue(Value, "ComponentQuantity")
            ReportPropertyChanged("ComponentQuantity")
            OnComponentQuantityChanged()
        End Set
    End Property
    Private _ComponentQuantity As Global.System.Nullable(Of Double)
    Partial Private Sub OnComponentQuantityChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnComponentQuantityChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResourceQuantity() As Global.System.Nullable(Of Double)
        Get
            Return _ResourceQuantity
        End Get
        Set
            OnResourceQuantityChanging(Value)
            ReportPropertyChanging("ResourceQuantity")
            _ResourceQuantity = StructuralObject.SetValidValue(Value, "ResourceQuantity")
            ReportPropertyChanged("ResourceQuantity")
            OnResourceQuantityChanged()
        End Set
    End Property
    Private _ResourceQuantity As Global.System.Nullable(Of Double)
    Partial Private Sub OnResourceQuantityChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnResourceQuantityChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LetterQuantity() As Global.System.Nullable(Of Double)
        Get
            Return _LetterQuantity
        End Get
        Set
            OnLetterQuantityChanging(Value)
            ReportPropertyChanging("LetterQuantity")
            ' This class computes no relation between LetterQuantity, ComponentQuantity and
            ' ResourceQuantity; each of the three quantities is assigned independently.
            _LetterQuantity = StructuralObject.SetValidValue(Value, "LetterQuantity")
            ReportPropertyChanged("LetterQuantity")
            OnLetterQuantityChanged()
        End Set
    End Property
    Private _LetterQuantity As Global.System.Nullable(Of Double)
    Partial Private Sub OnLetterQuantityChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnLetterQuantityChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property QuantityLocked() As Integer
        Get
            Return _QuantityLocked
        End Get
        Set
            ' QuantityLocked is an Integer key member, so changing it changes the entity's
            ' identity and is subject to the same key restrictions as Projekti_ID.
            If (_QuantityLocked <> Value) Then
                OnQuantityLockedChanging(Value)
                ReportPropertyChanging("QuantityLocked")
                _QuantityLocked = StructuralObject.SetValidValue(Value, "QuantityLocked")
                ReportPropertyChanged("QuantityLocked")
                OnQuantityLockedChanged()
            End If
        End Set
    End Property
    Private _QuantityLocked As Integer
    Partial Private Sub OnQuantityLockedChanging(value As Integer)
    End Sub
    Partial Private Sub OnQuantityLockedChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property KuaTotalHours() As Global.System.Nullable(Of Double)
        Get
            Return _KuaTotalHours
        End Get
        Set
            OnKuaTotalHoursChanging(Value)
            ReportPropertyChanging("KuaTotalHours")
            _KuaTotalHours = StructuralObject.SetValidValue(Value, "KuaTotalHours")
            ReportPropertyChanged("KuaTotalHours")
            OnKuaTotalHoursChanged()
        End Set
    End Property
    Private _KuaTotalHours As Global.System.Nullable(Of Double)
    Partial Private Sub OnKuaTotalHoursChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnKuaTotalHoursChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PrecursivePlanTotalSum() As Global.System.Nullable(Of Double)
        Get
            Return _PrecursivePlanTotalSum
        End Get
        Set
            OnPrecursivePlanTotalSumChanging(Value)
            ReportPropertyChanging("PrecursivePlanTotalSum")
            _PrecursivePlanTotalSum = StructuralObject.SetValidValue(Value, "PrecursivePlanTotalSum")
            ReportPropertyChanged("PrecursivePlanTotalSum")
            OnPrecursivePlanTotalSumChanged()
        End Set
    End Property
    Private _PrecursivePlanTotalSum As Global.System.Nullable(Of Double)
    Partial Private Sub OnPrecursivePlanTotalSumChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnPrecursivePlanTotalSumChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProcurementType_ID() As Global.System.Nullable(Of Global.System.Guid)
        Get
            Return _ProcurementType_ID
        End Get
        Set
            OnProcurementType_IDChanging(Value)
            ReportPropertyChanging("ProcurementType_ID")
            ' A nullable Guid: Nothing means there is no value, which is distinct from Guid.Empty,
            ' and both are accepted.
            _ProcurementType_ID = StructuralObject.SetValidValue(Value, "ProcurementType_ID")
            ReportPropertyChanged("ProcurementType_ID")
            OnProcurementType_IDChanged()
        End Set
    End Property
    Private _ProcurementType_ID As Global.System.Nullable(Of Global.System.Guid)
    Partial Private Sub OnProcurementType_IDChanging(value As Global.System.Nullable(Of Global.System.Guid))
    End Sub
    Partial Private Sub OnProcurementType_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResponsibilityTitle_ID() As Global.System.Nullable(Of Global.System.Guid)
        Get
            Return _ResponsibilityTitle_ID
        End Get
        Set
            OnResponsibilityTitle_IDChanging(Value)
            ReportPropertyChanging("ResponsibilityTitle_ID")
            _ResponsibilityTitle_ID = StructuralObject.SetValidValue(Value, "ResponsibilityTitle_ID")
            ReportPropertyChanged("ResponsibilityTitle_ID")
            OnResponsibilityTitle_IDChanged()
        End Set
    End Property
    Private _ResponsibilityTitle_ID As Global.System.Nullable(Of Global.System.Guid)
    Partial Private Sub OnResponsibilityTitle_IDChanging(value As Global.System.Nullable(Of Global.System.Guid))
    End Sub
    Partial Private Sub OnResponsibilityTitle_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set
            If (_UserName <> Value) Then
                OnUserNameChanging(Value)
                ReportPropertyChanging("UserName")
                ' UserName is part of the key, so two letters that differ only in UserName are
                ' separate entities. The Nothing/"" equality rule described for Code applies here
                ' as well.
                _UserName = StructuralObject.SetValidValue(Value, False, "UserName")
                ReportPropertyChanged("UserName")
                OnUserNameChanged()
            End If
        End Set
    End Property
    Private _UserName As String
    Partial Private Sub OnUserNameChanging(value As String)
    End Sub
    Partial Private Sub OnUserNameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property CreateTime() As Global.System.Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set
            OnCreateTimeChanging(Value)
            ReportPropertyChanging("CreateTime")
            ' Neither the factory nor this setter fills in a time, so CreateTime holds a value
            ' only after an explicit assignment.
            _CreateTime = StructuralObject.SetValidValue(Value, "CreateTime")
            ReportPropertyChanged("CreateTime")
            OnCreateTimeChanged()
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Date)
    Partial Private Sub OnCreateTimeChanging(value As Global.System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreateTimeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Muistio() As String
        Get
            Return _Muistio
        End Get
        Set
            OnMuistioChanging(Value)
            ReportPropertyChanging("Muistio")
            ' A nullable string; unlike the key strings, Muistio accepts Nothing.
            _Muistio = StructuralObject.SetValidValue(Value, True, "Muistio")
            ReportPropertyChanged("Muistio")
            OnMuistioChanged()
        End Set
    End Property
    Private _Muistio As String
    Partial Private Sub OnMuistioChanging(value As String)
    End Sub
    Partial Private Sub OnMuistioChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property KuaTotalPrice() As Global.System.Nullable(Of Double)
        Get
            Return _KuaTotalPrice
        End Get
        Set
            OnKuaTotalPriceChanging(Value)
            ReportPropertyChanging("KuaTotalPrice")
            _KuaTotalPrice = StructuralObject.SetValidValue(Value, "KuaTotalPrice")
            ReportPropertyChanged("KuaTotalPrice")
            OnKuaTotalPriceChanged()
        End Set
    End Property
    Private _KuaTotalPrice As Global.System.Nullable(Of Double)
    Partial Private Sub OnKuaTotalPriceChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnKuaTotalPriceChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DetailLevel() As Short
        Get
            Return _DetailLevel
        End Get
        Set
            If (_DetailLevel <> Value) Then
                OnDetailLevelChanging(Value)
                ReportPropertyChanging("DetailLevel")
                ' DetailLevel is a Short key member and follows the same guard; with 2 stored,
                ' assigning 2 changes nothing.
                _DetailLevel = StructuralObject.SetValidValue(Value, "DetailLevel")
                ReportPropertyChanged("DetailLevel")
                OnDetailLevelChanged()
            End If
        End Set
    End Property
    Private _DetailLevel As Short
    Partial Private Sub OnDetailLevelChanging(value As Short)
    End Sub
    Partial Private Sub OnDetailLevelChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartDate() As Global.System.Nullable(Of Date)
        Get
            Return _StartDate
        End Get
        Set
            OnStartDateChanging(Value)
            ReportPropertyChanging("StartDate")
            ' No check links StartDate to EndDate, so each is stored exactly as given, whatever
            ' the order of the two dates.
            _StartDate = StructuralObject.SetValidValue(Value, "StartDate")
            ReportPropertyChanged("StartDate")
            OnStartDateChanged()
        End Set
    End Property
    Private _StartDate As Global.System.Nullable(Of Date)
    Partial Private Sub OnStartDateChanging(value As Global.System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnStartDateChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property EndDate() As Global.System.Nullable(Of Date)
        Get
            Return _EndDate
        End Get
        Set
            OnEndDateChanging(Value)
            ReportPropertyChanging("EndDate")
            _EndDate = StructuralObject.SetValidValue(Value, "EndDate")
            ReportPropertyChanged("EndDate")
            OnEndDateChanged()
        End Set
    End Property
    Private _EndDate As Global.System.Nullable(Of Date)
    Partial Private Sub OnEndDateChanging(value As Global.System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnEndDateChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property State() As Short
        Get
            Return _State
        End Get
        Set
            If (_State <> Value) Then
                OnStateChanging(Value)
                ReportPropertyChanging("State")
                ' State is the last of the seven key members. Two objects that match in six of
                ' them but differ in State are separate entities.
                _State = StructuralObject.SetValidValue(Value, "State")
                ReportPropertyChanged("State")
                OnStateChanged()
            End If
        End Set
    End Property
    Private _State As Short
    Partial Private Sub OnStateChanging(value As Short)
    End Sub
    Partial Private Sub OnStateChanged()
    End Sub

#End Region

End Class
End Namespace
