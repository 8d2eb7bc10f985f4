' A client-side WCF RIA Services entity holding one project: its key ProjectID, display fields,
' edit and lock flags, and the identifiers of its letter libraries. Every data-member setter
' except the key's follows one sequence. It returns early when the value is unchanged, raises the
' changing notification, validates, stores the value, then raises the changed notification, so
' change tracking records each real edit. GetLetterLibraryID reads one of the three nullable
' library properties according to a library type. GetIdentity and the ProjectID key tie each
' instance to one project in an entity set.
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    ''' <summary>
    ''' The data-contract namespace must match the one the server serializes with, or the
    ''' DataContractSerializer will not map incoming members onto these properties.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class BudgetProjectInfo
        Inherits Entity
#Region "Extended members"

        ''' <summary>
        ''' Picks the library ID that matches the requested type, for example Procurement with
        ''' ProcurementLetterLibrary = 7 returns 7. A type with no case here returns the same null
        ''' result as a library that was never set, so callers cannot tell the two apart.
        ''' </summary>
        Public Function GetLetterLibraryID(ByVal vType As RIA.LetterLibraryType) As Integer?
            Select Case vType
                Case RIA.LetterLibraryType.Budget
                    Return BudgetLetterLibrary
                Case RIA.LetterLibraryType.Procurement
                    Return ProcurementLetterLibrary
                Case RIA.LetterLibraryType.Scheduling
                    Return SchedulingLetterLibrary
                Case Else
                    ' Nothing converted to Integer? is a null nullable, not 0.
                    Return Nothing
            End Select
        End Function

#End Region

        Private _budgetLetterLibrary As System.Nullable(Of Integer)

        Private _calculationCurrency As String

        Private _canEdit As Boolean

        Private _creationDate As System.Nullable(Of Date)

        Private _name As String

        ''' <summary>
        ''' Holds whatever sequence was assigned, and the setter compares by reference.
        ''' </summary>
        Private _otherLetterLibraries As System.Collections.Generic.IEnumerable(Of Integer)

        Private _procurementLetterLibrary As System.Nullable(Of Integer)

        Private _projectID As Integer

        Private _projectNumber As String

        Private _scheduleLocked As Boolean

        Private _schedulingLetterLibrary As System.Nullable(Of Integer)

        Private _shiftHours As Double

        Private _version As String

        Private _yleLibraryID As String

        <DataMember()>
        Public Property BudgetLetterLibrary() As System.Nullable(Of Integer)
            Get
                Return Me._budgetLetterLibrary
            End Get
            Set(value As System.Nullable(Of Integer))
                ' Object.Equals on two nullables treats two nulls as equal and null versus a value
                ' as different, so assigning Nothing over Nothing raises no notifications.
                If Not Object.Equals(Me._budgetLetterLibrary, value) Then
                    ' The changing notification comes before validation and storage, so the entity
                    ' can capture the original state before the field is overwritten. Moving it
                    ' after the assignment would lose the old value for change tracking.
                    Me.RaiseDataMemberChanging("BudgetLetterLibrary")
                    Me.ValidateProperty("BudgetLetterLibrary", value)
                    Me._budgetLetterLibrary = value
                    Me.RaiseDataMemberChanged("BudgetLetterLibrary")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CalculationCurrency() As String
            Get
                Return Me._calculationCurrency
            End Get
            Set(value As String)
                ' The shared String.Equals compares ordinally and case-sensitively and accepts
                ' Nothing on either side, so "EUR" to "eur" counts as a change.
                If Not String.Equals(Me._calculationCurrency, value) Then
                    Me.RaiseDataMemberChanging("CalculationCurrency")
                    Me.ValidateProperty("CalculationCurrency", value)
                    Me._calculationCurrency = value
                    Me.RaiseDataMemberChanged("CalculationCurrency")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CanEdit() As Boolean
            Get
                Return Me._canEdit
            End Get
            Set(value As Boolean)
                If (Me._canEdit <> value) Then
                    Me.RaiseDataMemberChanging("CanEdit")
                    Me.ValidateProperty("CanEdit", value)
                    Me._canEdit = value
                    Me.RaiseDataMemberChanged("CanEdit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Display orders used in this class run from 0 to 4: ProjectID, ProjectNumber,
        ''' Version, Name, CreationDate. Properties without Display carry no order hint.
        ''' </summary>
        <DataMember()>
        <Display(Order:=4)>
        Public Property CreationDate() As System.Nullable(Of Date)
            Get
                Return Me._creationDate
            End Get
            Set(value As System.Nullable(Of Date))
                If Not Object.Equals(Me._creationDate, value) Then
                    Me.RaiseDataMemberChanging("CreationDate")
                    Me.ValidateProperty("CreationDate", value)
                    Me._creationDate = value
                    Me.RaiseDataMemberChanged("CreationDate")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=3)>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(value As String)
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property OtherLetterLibraries() As System.Collections.Generic.IEnumerable(Of Integer)
            Get
                Return Me._otherLetterLibraries
            End Get
            Set(value As System.Collections.Generic.IEnumerable(Of Integer))
                ' For a sequence, Object.Equals falls back to reference equality. Assigning a new
                ' list with the same numbers raises notifications, while changing the contents of
                ' the already assigned list does not.
                If Not Object.Equals(Me._otherLetterLibraries, value) Then
                    Me.RaiseDataMemberChanging("OtherLetterLibraries")
                    Me.ValidateProperty("OtherLetterLibraries", value)
                    Me._otherLetterLibraries = value
                    Me.RaiseDataMemberChanged("OtherLetterLibraries")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProcurementLetterLibrary() As System.Nullable(Of Integer)
            Get
                Return Me._procurementLetterLibrary
            End Get
            Set(value As System.Nullable(Of Integer))
                If Not Object.Equals(Me._procurementLetterLibrary, value) Then
                    Me.RaiseDataMemberChanging("ProcurementLetterLibrary")
                    Me.ValidateProperty("ProcurementLetterLibrary", value)
                    Me._procurementLetterLibrary = value
                    Me.RaiseDataMemberChanged("ProcurementLetterLibrary")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ProjectID is the entity key. Editable(False, AllowInitialValue:=True) allows it to be
        ''' set when the entity is first populated but not edited afterwards. RoundtripOriginal
        ''' sends its original value back with submitted changes.
        ''' </summary>
        <DataMember()>
        <Display(Order:=0)>
        <Key()>
        <Editable(False, AllowInitialValue:=True)>
        <RoundtripOriginal()>
        Public Property ProjectID() As Integer
            Get
                Return Me._projectID
            End Get
            Set(value As Integer)
                ' Unlike the other setters, the key raises only a plain property change and no
                ' data-member changing or changed notification, so a key assignment is not
                ' recorded as a member edit.
                If (Me._projectID <> value) Then
                    Me.ValidateProperty("ProjectID", value)
                    Me._projectID = value
                    Me.RaisePropertyChanged("ProjectID")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=1)>
        Public Property ProjectNumber() As String
            Get
                Return Me._projectNumber
            End Get
            Set(value As String)
                If Not String.Equals(Me._projectNumber, value) Then
                    Me.RaiseDataMemberChanging("ProjectNumber")
                    Me.ValidateProperty("ProjectNumber", value)
                    Me._projectNumber = value
                    Me.RaiseDataMemberChanged("ProjectNumber")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleLocked() As Boolean
            Get
                Return Me._scheduleLocked
            End Get
            Set(value As Boolean)
                If (Me._scheduleLocked <> value) Then
                    Me.RaiseDataMemberChanging("ScheduleLocked")
                    Me.ValidateProperty("ScheduleLocked", value)
                    Me._scheduleLocked = value
                    Me.RaiseDataMemberChanged("ScheduleLocked")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property SchedulingLetterLibrary() As System.Nullable(Of Integer)
            Get
                Return Me._schedulingLetterLibrary
            End Get
            Set(value As System.Nullable(Of Integer))
                If Not Object.Equals(Me._schedulingLetterLibrary, value) Then
                    Me.RaiseDataMemberChanging("SchedulingLetterLibrary")
                    Me.ValidateProperty("SchedulingLetterLibrary", value)
                    Me._schedulingLetterLibrary = value
                    Me.RaiseDataMemberChanged("SchedulingLetterLibrary")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ShiftHours() As Double
            Get
                Return Me._shiftHours
            End Get
            Set(value As Double)
                ' Double inequality is true for NaN against NaN, so assigning NaN over NaN raises
                ' the notifications again each time.
                If (Me._shiftHours <> value) Then
                    Me.RaiseDataMemberChanging("ShiftHours")
                    Me.ValidateProperty("ShiftHours", value)
                    Me._shiftHours = value
                    Me.RaiseDataMemberChanged("ShiftHours")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=2)>
        Public Property Version() As String
            Get
                Return Me._version
            End Get
            Set(value As String)
                If Not String.Equals(Me._version, value) Then
                    Me.RaiseDataMemberChanging("Version")
                    Me.ValidateProperty("Version", value)
                    Me._version = value
                    Me.RaiseDataMemberChanged("Version")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property YleLibraryID() As String
            Get
                Return Me._yleLibraryID
            End Get
            Set(value As String)
                If Not String.Equals(Me._yleLibraryID, value) Then
                    Me.RaiseDataMemberChanging("YleLibraryID")
                    Me.ValidateProperty("YleLibraryID", value)
                    Me._yleLibraryID = value
                    Me.RaiseDataMemberChanged("YleLibraryID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The boxed ProjectID is the identity used to match instances. Two BudgetProjectInfo
        ''' objects with the same ProjectID represent the same project, even if their other fields
        ''' differ.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._projectID
        End Function
    End Class
End Namespace
