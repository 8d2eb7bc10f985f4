' Holds one budget letter on the client as a data entity: a key, descriptive text, a quantity with
' a lock flag, and money sums and hour totals per cost class, all carried through data-contract
' serialization. Every setter except the key's follows one order: skip an equal value, tell the
' base Entity a data member is changing, validate the incoming value, store it, then tell the base
' Entity the change is done. The Code setter then calls OnCodeChanged, which keeps a required-code
' error in ValidationErrors in step with Code unless IsCancelled is set. GetIdentity hands
' LetterID to the base class as the entity's identity.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model

    ''' <summary>
    ''' The contract namespace and the type name set the serialized element names, so the other end
    ''' must use the same ones; renaming the class or changing the namespace breaks the exchange
    ''' with that end.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class BudgetLetter
        Inherits Entity
        Implements ICancellable

        ''' <summary>
        ''' Backing fields for the data members below; they start at Nothing, 0 or False. Writing
        ''' them directly skips the change notifications and validation that the setters run.
        ''' </summary>
        Private _changeDate As Nullable(Of DateTime)
        Private _code As String
        ''' <summary>
        ''' Cost classes 1 to 5 and the Other bucket each have an hours total and a sum, while
        ''' classes 6 to 13 have only a sum, so the fields here do not pair one-to-one.
        ''' </summary>
        Private _costClass10TotalSum As Double
        Private _costClass11TotalSum As Double
        Private _costClass12TotalSum As Double
        Private _costClass13TotalSum As Double
        Private _costClass1TotalHours As Double
        Private _costClass1TotalSum As Double
        Private _costClass2TotalHours As Double
        Private _costClass2TotalSum As Double
        Private _costClass3TotalHours As Double
        Private _costClass3TotalSum As Double
        Private _costClass4TotalHours As Double
        Private _costClass4TotalSum As Double
        Private _costClass5TotalHours As Double
        Private _costClass5TotalSum As Double
        Private _costClass6TotalSum As Double
        Private _costClass7TotalSum As Double
        Private _costClass8TotalSum As Double
        Private _costClass9TotalSum As Double
        Private _costClassOtherTotalHours As Double
        Private _costClassOtherTotalSum As Double
        Private _kuaTotalSum As Double
        Private _letterID As Integer
        Private _memo As String
        Private _name As String
        Private _projectID As Integer
        Private _projectLetterLibraryID As Integer
        Private _quantity As Double
        Private _quantityLocked As Boolean
        Private _unit As String
        Private _user As String

        ''' <summary>
        ''' Not marked as a data member, so it is not serialized and stays False on a new instance.
        ''' While it is False, the required-code check in OnCodeChanged is active.
        ''' </summary>
        Public Property IsCancelled As Boolean Implements ICancellable.IsCancelled

        ''' <summary>
        ''' Runs only on a Code change and does nothing while IsCancelled is True. It removes only a
        ''' previous required-code error and then adds it again when Code is Nothing or empty. Errors
        ''' stored for other members, and those of property validation, survive a Code change.
        ''' </summary>
        Private Sub OnCodeChanged()
            ' With IsCancelled True, an existing required-code error is neither removed nor added
            ' again, so ValidationErrors keeps whatever Code state it last had.
            If Not IsCancelled Then
                ProcurementLetter.RemoveErrors(Me, "Code", My.Resources.BusStrings.String1)
                If (String.IsNullOrEmpty(Code)) Then
                    ' The member name array ties the error to Code, so anything reading errors for
                    ' that member sees it. Example: Code goes from "A1" to "", the old error is
                    ' removed and one is added; then to "B", it is removed and nothing is added.
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String1, New String() {"Code"}))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Leaves every field at its default. OnCodeChanged does not run here, so a new entity
        ''' whose Code is still Nothing carries no required-code error until Code is first assigned.
        ''' </summary>
        Public Sub New()
        End Sub

        <DataMember()>
        <Display(Order:=7)>
        Public Property ChangeDate() As Nullable(Of DateTime)
            Get
                Return Me._changeDate
            End Get
            Set(ByVal value As Nullable(Of DateTime))
                ' Nullable equality treats two Nothing values as equal and Nothing against any
                ' date as unequal. Setting Nothing on a fresh entity therefore raises no events.
                If (Me._changeDate.Equals(value) = False) Then
                    ' Announcing the change before the field is overwritten lets the base Entity
                    ' record the change while the old value is still in place. Keep this call
                    ' ahead of the assignment in every setter.
                    Me.RaiseDataMemberChanging("ChangeDate")
                    ' Validation runs against the incoming value, not the stored one, so metadata
                    ' rules on the property are checked before the field changes.
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=1)>
        <StringLength(10)>
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals treats Nothing and "" as different. Going from Nothing
                ' to "" is therefore a change, raises both events and reaches OnCodeChanged, which
                ' flags both values alike.
                If (String.Equals(Me._code, value) = False) Then
                    Me.RaiseDataMemberChanging("Code")
                    ' StringLength(10) is among the rules checked here, so an eleven-character
                    ' code fails validation while ten characters pass.
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                    ' Called only after the field is stored and the changed event has fired, so
                    ' OnCodeChanged reads the new Code. Moving it earlier would check the previous
                    ' value.
                    Me.OnCodeChanged()
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass10TotalSum() As Double
            Get
                Return Me._costClass10TotalSum
            End Get
            Set(ByVal value As Double)
                ' Double inequality decides whether anything happens. 0.0 and -0.0 compare equal,
                ' so switching between them raises no events. NaN never equals itself, so each NaN
                ' assignment raises them again.
                If (Me._costClass10TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass10TotalSum")
                    Me.ValidateProperty("CostClass10TotalSum", value)
                    Me._costClass10TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass10TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass11TotalSum() As Double
            Get
                Return Me._costClass11TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass11TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass11TotalSum")
                    Me.ValidateProperty("CostClass11TotalSum", value)
                    Me._costClass11TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass11TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass12TotalSum() As Double
            Get
                Return Me._costClass12TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass12TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass12TotalSum")
                    Me.ValidateProperty("CostClass12TotalSum", value)
                    Me._costClass12TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass12TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass13TotalSum() As Double
            Get
                Return Me._costClass13TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass13TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass13TotalSum")
                    Me.ValidateProperty("CostClass13TotalSum", value)
                    Me._costClass13TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass13TotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Hours for cost class 1 are held apart from its sum in CostClass1TotalSum. Neither setter
        ''' reads or updates the other.
        ''' </summary>
        <DataMember()>
        Public Property CostClass1TotalHours() As Double
            Get
                Return Me._costClass1TotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClass1TotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClass1TotalHours")
                    Me.ValidateProperty("CostClass1TotalHours", value)
                    Me._costClass1TotalHours = value
                    Me.RaiseDataMemberChanged("CostClass1TotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass1TotalSum() As Double
            Get
                Return Me._costClass1TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass1TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass1TotalSum")
                    Me.ValidateProperty("CostClass1TotalSum", value)
                    Me._costClass1TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass1TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass2TotalHours() As Double
            Get
                Return Me._costClass2TotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClass2TotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClass2TotalHours")
                    Me.ValidateProperty("CostClass2TotalHours", value)
                    Me._costClass2TotalHours = value
                    Me.RaiseDataMemberChanged("CostClass2TotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass2TotalSum() As Double
            Get
                Return Me._costClass2TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass2TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass2TotalSum")
                    Me.ValidateProperty("CostClass2TotalSum", value)
                    Me._costClass2TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass2TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass3TotalHours() As Double
            Get
                Return Me._costClass3TotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClass3TotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClass3TotalHours")
                    Me.ValidateProperty("CostClass3TotalHours", value)
                    Me._costClass3TotalHours = value
                    Me.RaiseDataMemberChanged("CostClass3TotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass3TotalSum() As Double
            Get
                Return Me._costClass3TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass3TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass3TotalSum")
                    Me.ValidateProperty("CostClass3TotalSum", value)
                    Me._costClass3TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass3TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass4TotalHours() As Double
            Get
                Return Me._costClass4TotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClass4TotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClass4TotalHours")
                    Me.ValidateProperty("CostClass4TotalHours", value)
                    Me._costClass4TotalHours = value
                    Me.RaiseDataMemberChanged("CostClass4TotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass4TotalSum() As Double
            Get
                Return Me._costClass4TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass4TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass4TotalSum")
                    Me.ValidateProperty("CostClass4TotalSum", value)
                    Me._costClass4TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass4TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass5TotalHours() As Double
            Get
                Return Me._costClass5TotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClass5TotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClass5TotalHours")
                    Me.ValidateProperty("CostClass5TotalHours", value)
                    Me._costClass5TotalHours = value
                    Me.RaiseDataMemberChanged("CostClass5TotalHours")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Class 5 is the last numbered class with an hours total; the next hours value is
        ''' CostClassOtherTotalHours.
        ''' </summary>
        <DataMember()>
        Public Property CostClass5TotalSum() As Double
            Get
                Return Me._costClass5TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass5TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass5TotalSum")
                    Me.ValidateProperty("CostClass5TotalSum", value)
                    Me._costClass5TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass5TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass6TotalSum() As Double
            Get
                Return Me._costClass6TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass6TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass6TotalSum")
                    Me.ValidateProperty("CostClass6TotalSum", value)
                    Me._costClass6TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass6TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass7TotalSum() As Double
            Get
                Return Me._costClass7TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass7TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass7TotalSum")
                    Me.ValidateProperty("CostClass7TotalSum", value)
                    Me._costClass7TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass7TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass8TotalSum() As Double
            Get
                Return Me._costClass8TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass8TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass8TotalSum")
                    Me.ValidateProperty("CostClass8TotalSum", value)
                    Me._costClass8TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass8TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClass9TotalSum() As Double
            Get
                Return Me._costClass9TotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClass9TotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClass9TotalSum")
                    Me.ValidateProperty("CostClass9TotalSum", value)
                    Me._costClass9TotalSum = value
                    Me.RaiseDataMemberChanged("CostClass9TotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Other bucket mirrors classes 1 to 5 with both hours and a sum, but it has no Display
        ''' order, as do all the numbered cost-class members.
        ''' </summary>
        <DataMember()>
        Public Property CostClassOtherTotalHours() As Double
            Get
                Return Me._costClassOtherTotalHours
            End Get
            Set(ByVal value As Double)
                If (Me._costClassOtherTotalHours <> value) Then
                    Me.RaiseDataMemberChanging("CostClassOtherTotalHours")
                    Me.ValidateProperty("CostClassOtherTotalHours", value)
                    Me._costClassOtherTotalHours = value
                    Me.RaiseDataMemberChanged("CostClassOtherTotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostClassOtherTotalSum() As Double
            Get
                Return Me._costClassOtherTotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._costClassOtherTotalSum <> value) Then
                    Me.RaiseDataMemberChanging("CostClassOtherTotalSum")
                    Me.ValidateProperty("CostClassOtherTotalSum", value)
                    Me._costClassOtherTotalSum = value
                    Me.RaiseDataMemberChanged("CostClassOtherTotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display order 5 places this sum after Unit and before User. The members with a Display
        ''' attribute use orders 0 through 7, from LetterID to ChangeDate.
        ''' </summary>
        <DataMember()>
        <Display(Order:=5)>
        Public Property KuaTotalSum() As Double
            Get
                Return Me._kuaTotalSum
            End Get
            Set(ByVal value As Double)
                If (Me._kuaTotalSum <> value) Then
                    Me.RaiseDataMemberChanging("KuaTotalSum")
                    Me.ValidateProperty("KuaTotalSum", value)
                    Me._kuaTotalSum = value
                    Me.RaiseDataMemberChanged("KuaTotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key marks LetterID as the entity key that GetIdentity returns. Editable(False) with
        ''' AllowInitialValue allows it to be set from its default but not edited afterwards.
        ''' RoundtripOriginal keeps its original value in the data sent back.
        ''' </summary>
        <DataMember()>
        <Display(Order:=0)>
        <Editable(False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set(ByVal value As Integer)
                ' Unlike the other setters, this one makes no data-member changing or changed
                ' calls. It raises only a property-changed notification, so bindings refresh but
                ' the base Entity is not told a data member changed.
                If (Me._letterID <> value) Then
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaisePropertyChanged("LetterID")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Memo() As String
            Get
                Return Me._memo
            End Get
            Set(ByVal value As String)
                ' Memo has no Display attribute, so it carries no display order, but it is still
                ' serialized and change-tracked like the ordered members.
                If (String.Equals(Me._memo, value) = False) Then
                    Me.RaiseDataMemberChanging("Memo")
                    Me.ValidateProperty("Memo", value)
                    Me._memo = value
                    Me.RaiseDataMemberChanged("Memo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display order 2 places Name right after Code. No length or required rule is attached, so
        ''' Nothing and "" both pass validation.
        ''' </summary>
        <DataMember()>
        <Display(Order:=2)>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._name, value) = False) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProjectID() As Integer
            Get
                Return Me._projectID
            End Get
            Set(ByVal value As Integer)
                ' Integer inequality is exact, so any different project number, including 0,
                ' counts as a change and goes through the full notify-validate-store sequence.
                If (Me._projectID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectID")
                    Me.ValidateProperty("ProjectID", value)
                    Me._projectID = value
                    Me.RaiseDataMemberChanged("ProjectID")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProjectLetterLibraryID() As Integer
            Get
                Return Me._projectLetterLibraryID
            End Get
            Set(ByVal value As Integer)
                ' Stored and serialized like ProjectID. Nothing here relates the two values or
                ' checks one against the other.
                If (Me._projectLetterLibraryID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectLetterLibraryID")
                    Me.ValidateProperty("ProjectLetterLibraryID", value)
                    Me._projectLetterLibraryID = value
                    Me.RaiseDataMemberChanged("ProjectLetterLibraryID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Editable(True) with Display order 3 places Quantity after Name. Its setter does not read
        ''' QuantityLocked, so setting Quantity works whatever the lock flag holds.
        ''' </summary>
        <DataMember()>
        <Display(Order:=3)>
        <Editable(True)>
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set(ByVal value As Double)
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property QuantityLocked() As Boolean
            Get
                Return Me._quantityLocked
            End Get
            Set(ByVal value As Boolean)
                ' Boolean inequality means assigning the current value is ignored; only a real
                ' flip from False to True or back raises the events.
                If (Me._quantityLocked <> value) Then
                    Me.RaiseDataMemberChanging("QuantityLocked")
                    Me.ValidateProperty("QuantityLocked", value)
                    Me._quantityLocked = value
                    Me.RaiseDataMemberChanged("QuantityLocked")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Unit follows Quantity in display order 4 and is editable. Like Code, it treats Nothing
        ''' and "" as different values.
        ''' </summary>
        <DataMember()>
        <Display(Order:=4)>
        <Editable(True)>
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._unit, value) = False) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display order 6 comes just before ChangeDate. The setter stores any string, including
        ''' Nothing, with no length rule.
        ''' </summary>
        <DataMember()>
        <Display(Order:=6)>
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._user, value) = False) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the key field boxed as Object. Two instances with the same LetterID report the
        ''' same identity, and an entity whose key was never set reports 0.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return _letterID
        End Function
    End Class

End Namespace
