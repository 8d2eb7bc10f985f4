' Represents a schedule letter on the client. Its serialized fields cover code, name, unit,
' quantities, hours, dates, lock flags and project links. Three members are not DataMembers and
' stay local: a working-consumption value, a sum-check flag and the ICancellable IsCancelled flag.
' Serialized setters share one order: equality check, changing event, validation, store, changed
' event. Code adds a step: after a real change, OnCodeChanged refreshes the required-Code error
' unless IsCancelled is set.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ScheduleLetter
        Inherits Entity
        Implements ICancellable
        
        ''' <summary>
        ''' Not a DataMember, so it is not serialized with the entity; it is written only through
        ''' SetKuaWorkingConsumption.
        ''' </summary>
        Private _KuaWorkingConsumption As Double

        Public ReadOnly Property KuaWorkingConsumption As Double
            Get
                Return Me._KuaWorkingConsumption
            End Get
        End Property
        
        ''' <summary>
        ''' A method rather than a setter keeps the public property read-only. Only a different
        ''' value is stored, and it is announced with RaisePropertyChanged alone, so it skips the
        ''' data-member changing/changed processing. NaN &lt;&gt; NaN is True, so writing NaN again
        ''' raises the event every time.
        ''' </summary>
        Public Sub SetKuaWorkingConsumption(ByVal voValue As Double)
            If (Me._KuaWorkingConsumption <> voValue) Then
                Me._KuaWorkingConsumption = voValue
                Me.RaisePropertyChanged("KuaWorkingConsumption")
            End If
        End Sub
        
        ''' <summary>
        ''' Local flag, not serialized; changed only through SetQuantityFromSumChecks.
        ''' </summary>
        Private _QuantityFromSumChecks As Boolean

        Public ReadOnly Property QuantityFromSumChecks As Boolean
            Get
                Return Me._QuantityFromSumChecks
            End Get
        End Property
        
        ''' <summary>
        ''' Same pattern as SetKuaWorkingConsumption: the value is stored and PropertyChanged raised
        ''' only when the flag actually flips.
        ''' </summary>
        Public Sub SetQuantityFromSumChecks(ByVal value As Boolean)
            If (Me._QuantityFromSumChecks <> value) Then
                Me._QuantityFromSumChecks = value
                Me.RaisePropertyChanged("QuantityFromSumChecks")
            End If
        End Sub
        
        ''' <summary>
        ''' Backs ICancellable.IsCancelled; not a DataMember, and False for a new instance.
        ''' </summary>
        Private _IsCancelled As Boolean

        Public Property IsCancelled As Boolean Implements ICancellable.IsCancelled
            Get
                Return Me._IsCancelled
            End Get
            Set
                ' Stored unconditionally with no notification. Setting it to True before assigning
                ' Code makes OnCodeChanged skip both removing and adding the required-Code error.
                Me._IsCancelled = value
            End Set
        End Property
        
        ''' <summary>
        ''' Removes only a previous required-Code error, so errors on other members and those of
        ''' property validation stay, and then re-adds it when it still applies. It runs only after
        ''' Code really changes, so a new instance whose Code was never assigned carries no error.
        ''' </summary>
        Private Sub OnCodeChanged()
            ' While IsCancelled is True the Code errors are left as they were, so an error added
            ' earlier can remain after Code is filled in.
            If Not Me.IsCancelled Then
                ProcurementLetter.RemoveErrors(Me, "Code", My.Resources.BusStrings.String5)
                ' Example: Code changes from "L-01" to "", so the old error is removed and one new
                ' one added. A later change from "" to Nothing is still a real change, so
                ' remove-then-add runs again and exactly one error remains.
                If String.IsNullOrEmpty(Me.Code) Then
                    ' The error names only the Code member, so it is reported against that field;
                    ' its text comes from the BusStrings resources.
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String5, New String() {"Code"}))
                End If
            End If
        End Sub
        
        '''<summary>
        ''' Creates new ScheduleLetter instance.
        '''</summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        ''' Gets or sets  the Capacity value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property Capacity() As Double
            Get
                Return Me._capacity
            End Get
            Set
                ' Plain Double comparison: -0.0 over 0.0 raises nothing, but NaN never equals
                ' itself, so assigning NaN always runs the full sequence again.
                If (Me._capacity <> value) Then
                    ' Changing is raised before validation and storage so pre-change processing
                    ' sees the old value; Changed comes only after the field holds the new one.
                    Me.RaiseDataMemberChanging("Capacity")
                    Me.ValidateProperty("Capacity", value)
                    Me._capacity = value
                    Me.RaiseDataMemberChanged("Capacity")
                End If
            End Set
        End Property
        Private _capacity As Double
        
        '''<summary>
        ''' Gets or sets  the ChangeDate value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=13)>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                ' Nullable(Of Date).Equals treats two Nothing values as equal and Nothing against
                ' a date as different, so clearing a set date still raises both events.
                If Not Me._changeDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        Private _changeDate As System.Nullable(Of Date)
        
        '''<summary>
        ''' Gets or sets  the Code value.
        '''</summary>
        <DataMember(),  _
         StringLength(10),  _
         Display(Order:=1)>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                If Not String.Equals(Me._code, value) Then
                    Me.RaiseDataMemberChanging("Code")
                    ' Code carries StringLength(10), which this call checks against the incoming
                    ' value before it is stored.
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                    ' Runs after RaiseDataMemberChanged, so listeners of the changed event see the
                    ' new Code before its required-Code error is refreshed, and OnCodeChanged
                    ' reads the value already stored.
                    OnCodeChanged()
                End If
            End Set
        End Property
        Private _code As String
        
        '''<summary>
        ''' Gets or sets  the Duration value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property Duration() As Double
            Get
                Return Me._duration
            End Get
            Set
                If (Me._duration <> value) Then
                    Me.RaiseDataMemberChanging("Duration")
                    Me.ValidateProperty("Duration", value)
                    Me._duration = value
                    Me.RaiseDataMemberChanged("Duration")
                End If
            End Set
        End Property
        Private _duration As Double
        
        '''<summary>
        ''' Gets or sets  the EndDate value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=10)>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me._endDate
            End Get
            Set
                If Not Me._endDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("EndDate")
                    Me.ValidateProperty("EndDate", value)
                    Me._endDate = value
                    Me.RaiseDataMemberChanged("EndDate")
                End If
            End Set
        End Property
        Private _endDate As System.Nullable(Of Date)
        
        '''<summary>
        ''' Gets or sets  the KuaTotalHours value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=8)>  _
        Public Property KuaTotalHours() As Double
            Get
                Return Me._kuaTotalHours
            End Get
            Set
                ' Serialized and change-tracked through the normal setter, unlike the local
                ' KuaWorkingConsumption.
                If (Me._kuaTotalHours <> value) Then
                    Me.RaiseDataMemberChanging("KuaTotalHours")
                    Me.ValidateProperty("KuaTotalHours", value)
                    Me._kuaTotalHours = value
                    Me.RaiseDataMemberChanged("KuaTotalHours")
                End If
            End Set
        End Property
        Private _kuaTotalHours As Double
        
        '''<summary>
        ''' Gets or sets  the LetterID value.
        '''</summary>
        <DataMember(),  _
         Key(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal(),  _
         Display(Order:=0)>  _
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set
                ' The key raises only PropertyChanged, without the changing/changed pair.
                ' Editable(false, AllowInitialValue:=true) marks it as set once, and
                ' Display(Order:=0) places it first.
                If (Me._letterID <> value) Then
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaisePropertyChanged("LetterID")
                End If
            End Set
        End Property
        Private _letterID As Integer
        
        ''' <summary>
        ''' Locked and QuantityLocked are only stored; no setter in this class reads either flag
        ''' before accepting a change.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=11)>  _
        Public Property Locked() As Boolean
            Get
                Return Me._locked
            End Get
            Set
                If (Me._locked <> value) Then
                    Me.RaiseDataMemberChanging("Locked")
                    Me.ValidateProperty("Locked", value)
                    Me._locked = value
                    Me.RaiseDataMemberChanged("Locked")
                End If
            End Set
        End Property
        Private _locked As Boolean
        
        ''' <summary>
        ''' Memo, PlannerQuantity, ProjectID, ProjectLetterLibraryID, QuantityLocked and TotalHours
        ''' have no Display order, unlike the members numbered 0 to 13.
        ''' </summary>
        <DataMember()>  _
        Public Property Memo() As String
            Get
                Return Me._memo
            End Get
            Set
                If Not String.Equals(Me._memo, value) Then
                    Me.RaiseDataMemberChanging("Memo")
                    Me.ValidateProperty("Memo", value)
                    Me._memo = value
                    Me.RaiseDataMemberChanged("Memo")
                End If
            End Set
        End Property
        Private _memo As String
        
        '''<summary>
        ''' Gets or sets  the Name value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        Private _name As String
        
        <DataMember()>  _
        Public Property PlannerQuantity() As Double
            Get
                Return Me._plannerQuantity
            End Get
            Set
                If (Me._plannerQuantity <> value) Then
                    Me.RaiseDataMemberChanging("PlannerQuantity")
                    Me.ValidateProperty("PlannerQuantity", value)
                    Me._plannerQuantity = value
                    Me.RaiseDataMemberChanged("PlannerQuantity")
                End If
            End Set
        End Property
        Private _plannerQuantity As Double
        
        <DataMember()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._projectID
            End Get
            Set
                ' ProjectID and ProjectLetterLibraryID are plain integers with no association or
                ' key role in this class; they are serialized and validated like any other field.
                If (Me._projectID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectID")
                    Me.ValidateProperty("ProjectID", value)
                    Me._projectID = value
                    Me.RaiseDataMemberChanged("ProjectID")
                End If
            End Set
        End Property
        Private _projectID As Integer
        
        <DataMember()>  _
        Public Property ProjectLetterLibraryID() As Integer
            Get
                Return Me._projectLetterLibraryID
            End Get
            Set
                If (Me._projectLetterLibraryID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectLetterLibraryID")
                    Me.ValidateProperty("ProjectLetterLibraryID", value)
                    Me._projectLetterLibraryID = value
                    Me.RaiseDataMemberChanged("ProjectLetterLibraryID")
                End If
            End Set
        End Property
        Private _projectLetterLibraryID As Integer
        
        '''<summary>
        ''' Gets or sets  the Quantity value.
        '''</summary>
        <DataMember(),  _
         Editable(true),  _
         Display(Order:=4)>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                ' The setter does not read QuantityLocked, Locked or QuantityFromSumChecks, and it
                ' does not touch PlannerQuantity or TotalHours.
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        Private _quantity As Double
        
        <DataMember()>  _
        Public Property QuantityLocked() As Boolean
            Get
                Return Me._quantityLocked
            End Get
            Set
                If (Me._quantityLocked <> value) Then
                    Me.RaiseDataMemberChanging("QuantityLocked")
                    Me.ValidateProperty("QuantityLocked", value)
                    Me._quantityLocked = value
                    Me.RaiseDataMemberChanged("QuantityLocked")
                End If
            End Set
        End Property
        Private _quantityLocked As Boolean
        
        '''<summary>
        ''' Gets or sets  the StartDate value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=9)>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me._startDate
            End Get
            Set
                ' Setting StartDate does not read EndDate, and setting EndDate does not read
                ' StartDate.
                If Not Me._startDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("StartDate")
                    Me.ValidateProperty("StartDate", value)
                    Me._startDate = value
                    Me.RaiseDataMemberChanged("StartDate")
                End If
            End Set
        End Property
        Private _startDate As System.Nullable(Of Date)
        
        '''<summary>
        ''' Gets or sets  the TotalHours value.
        '''</summary>
        <DataMember()>  _
        Public Property TotalHours() As Double
            Get
                Return Me._totalHours
            End Get
            Set
                If (Me._totalHours <> value) Then
                    Me.RaiseDataMemberChanging("TotalHours")
                    Me.ValidateProperty("TotalHours", value)
                    Me._totalHours = value
                    Me.RaiseDataMemberChanged("TotalHours")
                End If
            End Set
        End Property
        Private _totalHours As Double
        
        '''<summary>
        ''' Gets or sets  the Unit value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If Not String.Equals(Me._unit, value) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        Private _unit As String
        
        <DataMember(),  _
         Display(Order:=12)>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                If Not String.Equals(Me._user, value) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property
        Private _user As String
        
        '''<summary>
        ''' Gets or sets  the WorkingConsumption value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=7)>  _
        Public Property WorkingConsumption() As Double
            Get
                Return Me._workingConsumption
            End Get
            Set
                ' The serialized WorkingConsumption is separate from the local
                ' KuaWorkingConsumption; setting one leaves the other unchanged.
                If (Me._workingConsumption <> value) Then
                    Me.RaiseDataMemberChanging("WorkingConsumption")
                    Me.ValidateProperty("WorkingConsumption", value)
                    Me._workingConsumption = value
                    Me.RaiseDataMemberChanged("WorkingConsumption")
                End If
            End Set
        End Property
        Private _workingConsumption As Double
        
        '''<summary>
        ''' Returns the values of the identifying properties of this ScheduleLetter instance.
        '''</summary>
        '''<returns>
        ''' An object whose value is the current value of the <see cref="LetterID"/> property.
        ''' In instances of types derived from this one, this value includes the values of the
        ''' properties identifying this base-type portion of the derived type.
        '''</returns>
        Public Overrides Function GetIdentity() As Object
            ' Boxed Integer key from the backing field; 0 for an instance whose LetterID was never
            ' assigned.
            Return Me._letterID
        End Function
    End Class
End Namespace
