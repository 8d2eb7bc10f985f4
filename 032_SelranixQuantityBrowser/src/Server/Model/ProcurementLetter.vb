' Client-side entity whose data-contract fields carry change tracking, plus derived helpers for
' display and editing that are not serialized. Each tracked setter does nothing when the value is
' unchanged. Otherwise it raises the changing notice, validates the new value, stores it and
' raises the changed notice. The Code, StartDate and EndDate setters then run extra checks that
' add entries to ValidationErrors or remove them. The string date properties and IsReady read and
' write through StartDate, EndDate and State, and OnPropertyChanged echoes changes of those three
' to the derived names. IsCancelled is shared state that switches the extra checks off.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client


Namespace Server.Model
    
    ''' <summary>
    ''' Only members marked DataMember take part in serialization, so the helper properties in the
    ''' region below are never sent or received.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")> _
    Public NotInheritable Class ProcurementLetter
        Inherits Entity
        Implements ICancellable
        
#Region " Kiegészítő property-k"
        
        ''' <summary>
        ''' Plain text slot that callers fill. It has no DataMember, so it is not serialized, and
        ''' its setter raises no change notice, so a binding sees a new value only when it reads the
        ''' property again.
        ''' </summary>
        Private _ProcurementTypeText As String
        Public Property ProcurementTypeText() As String
            Get
                Return Me._ProcurementTypeText
            End Get
            Set(value As String)
                Me._ProcurementTypeText = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as ProcurementTypeText: not serialized and without change notification.
        ''' </summary>
        Private _ResponsibilityTitleText As String
        Public Property ResponsibilityTitleText() As String
            Get
                Return Me._ResponsibilityTitleText
            End Get
            Set(value As String)
                Me._ResponsibilityTitleText = value
            End Set
        End Property
        
        ''' <summary>
        ''' While True, ValidateStartAndEndDates and OnCodeChanged return at once, so errors already
        ''' present stay and no new ones are added. Setting the flag neither clears errors nor
        ''' raises a notice.
        ''' </summary>
        Private _IsCancelled As Boolean
        Public Property IsCancelled() As Boolean Implements ICancellable.IsCancelled
            Get
                Return Me._IsCancelled
            End Get
            Set(value As Boolean)
                Me._IsCancelled = value
            End Set
        End Property
        
        ''' <summary>
        ''' True only when State equals Completed; any other stored State reads as False.
        ''' </summary>
        Public Property IsReady() As Boolean
            Get
                Return Me.State = Server.RIA.ProcurementLetterStateEnum.Completed
            End Get
            Set(value As Boolean)
                ' Writing False always stores InProgress, so a State other than Completed or
                ' InProgress is overwritten even though it already read as False.
                If value Then
                    Me.State = Server.RIA.ProcurementLetterStateEnum.Completed
                Else
                    Me.State = Server.RIA.ProcurementLetterStateEnum.InProgress
                End If
                ' Raised even when State did not change, so a binding that wrote the flag
                ' refreshes. OnPropertyChanged separately maps a State notification to IsReady.
                Me.RaisePropertyChanged("IsReady")
            End Set
        End Property
        
        ''' <summary>
        ''' Text form of StartDate for editing. The getter formats only the date part in the current
        ''' culture's short pattern and returns an empty string for no date, so a time of day stored
        ''' in StartDate is never shown.
        ''' </summary>
        Public Property StartDateStr() As String
            Get
                If Me.StartDate.HasValue Then
                    Return Me.StartDate.Value.ToShortDateString
                End If
                Return ""
            End Get
            Set(ByVal value As String)
                ' Null, empty or whitespace text clears the date through the StartDate setter, so
                ' the range check runs again.
                If String.IsNullOrWhiteSpace(value) Then
                    Me.StartDate = Nothing
                    Return
                End If
                Dim tmp As Date
                ' Text that the current culture cannot parse is ignored: StartDate keeps its old
                ' value and no error is recorded here.
                If Date.TryParse(value, tmp) Then
                    If Me.StartDate.HasValue Then
                        ' Only a change of calendar day is written. If StartDate holds a time of
                        ' day and the text names the same day, the stored value, time included, is
                        ' kept. A new day is stored with whatever time the text gave, or midnight
                        ' when it gave none.
                        If tmp.Date <> Me.StartDate.Value.Date Then
                            Me.StartDate = tmp
                        End If
                    Else
                        Me.StartDate = tmp
                    End If
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Mirrors StartDateStr for EndDate, with the same formatting, clearing, parsing and
        ''' same-day rule.
        ''' </summary>
        Public Property EndDateStr() As String
            Get
                If Me.EndDate.HasValue Then
                    Return Me.EndDate.Value.ToShortDateString
                End If
                Return ""
            End Get
            Set(ByVal value As String)
                If String.IsNullOrWhiteSpace(value) Then
                    Me.EndDate = Nothing
                    Return
                End If
                Dim tmp As Date
                If Date.TryParse(value, tmp) Then
                    If Me.EndDate.HasValue Then
                        ' A same-day edit writes nothing, so it does not re-run the range check
                        ' either.
                        If tmp.Date <> Me.EndDate.Value.Date Then
                            Me.EndDate = tmp
                        End If
                    Else
                        Me.EndDate = tmp
                    End If
                End If
            End Set
        End Property
        
        
        ''' <summary>
        ''' Removes from any entity the errors whose member names include propertyName exactly. An
        ''' error listed under several names, such as "StartDate" and "StartDateStr", is removed as
        ''' soon as one of them matches. With errorMessage, only the errors with that message go.
        ''' </summary>
        Public Shared Sub RemoveErrors(entity As Entity, propertyName As String, Optional errorMessage As String = Nothing)
            ' ToArray collects the matches first, so removing them does not change the collection
            ' while the query is still enumerating it. With errorMessage Nothing, every match goes
            ' regardless of its message.
            For Each item In (From err In entity.ValidationErrors
                                    Where err.MemberNames.Contains(propertyName) AndAlso (errorMessage Is Nothing OrElse err.ErrorMessage = errorMessage)).ToArray
                entity.ValidationErrors.Remove(item)
            Next
        End Sub

        
        ''' <summary>
        ''' Rebuilds the date-range errors from scratch on each start or end change. Each error is
        ''' tagged with both the date name and its Str name, so controls bound to either property
        ''' show it.
        ''' </summary>
        Private Sub ValidateStartAndEndDates()
            If Me.IsCancelled Then Return
            
            ' Every error naming StartDate or EndDate is removed whatever its message, so range
            ' errors from earlier edits never pile up. Any other error attached to those two names
            ' goes too.
            RemoveErrors(Me, "StartDate")
            RemoveErrors(Me, "EndDate")

            ' An end date without a start date is an error on both fields. A start date without an
            ' end date passes, and so do two empty dates.
            If Not Me.StartDate.HasValue Then
                If Me.EndDate.HasValue Then
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.ProcurementLetter_DateEditError1, New String() {"EndDate", "EndDateStr"}))
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.ProcurementLetter_DateEditError2, New String() {"StartDate", "StartDateStr"}))
                    Return
                End If
            End If

            ' When both are set, the end must be strictly later than the start, compared with the
            ' time of day. Example: two values at midnight of the same day give StartDate >=
            ' EndDate, so both errors are added, while an end one day later passes.
            If Me.StartDate.HasValue AndAlso Me.EndDate.HasValue Then
                If Me.StartDate.Value >= Me.EndDate Then
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.ProcurementLetter_DateEditError3, New String() {"EndDate", "EndDateStr"}))
                    Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.ProcurementLetter_DateEditError4, New String() {"StartDate", "StartDateStr"}))
                End If

            End If
        End Sub
        
        ''' <summary>
        ''' Re-raises change notices for the derived properties: State maps to IsReady, StartDate to
        ''' StartDateStr and EndDate to EndDateStr, so controls bound to the derived names refresh.
        ''' The names raised here match none of the branches, so no further mapping follows from
        ''' them.
        ''' </summary>
        Protected Overrides Sub OnPropertyChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs)

            If e.PropertyName = "State" Then
                Me.RaisePropertyChanged("IsReady")
            ElseIf e.PropertyName = "StartDate" Then
                Me.RaisePropertyChanged("StartDateStr")
            ElseIf e.PropertyName = "EndDate" Then
                Me.RaisePropertyChanged("EndDateStr")
            End If

            ' The base implementation is still called for every name, after any derived notice has
            ' been raised.
            MyBase.OnPropertyChanged(e)
        End Sub
       
        ''' <summary>
        ''' Removes only a previous required-code error, so date-range errors and the length error
        ''' of property validation survive an edit to the code. A null or empty code is an error,
        ''' but whitespace passes this check.
        ''' </summary>
        Private Sub OnCodeChanged()
            ' A cancelled entity keeps whatever Code errors it already had.
            If Me.IsCancelled Then Return
            
            RemoveErrors(Me, "Code", My.Resources.BusStrings.String2)
            
            If String.IsNullOrEmpty(Me.Code) Then
                Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String2, New String() {"Code"}))
            End If
        End Sub
            
        ''' <summary>
        ''' Both date setters lead to the same check because the rule depends on the pair; changing
        ''' either date can create or clear the errors on both.
        ''' </summary>
        Private Sub OnEndDateChanged()
            Me.ValidateStartAndEndDates()
        End Sub
            
        Private Sub OnStartDateChanged()
            Me.ValidateStartAndEndDates()
        End Sub
        
#End Region

        ''' <summary>
        ''' Backing fields for the data-member properties. The constructor sets nothing, so they
        ''' start at type defaults: numbers 0, Booleans False, strings and nullable values Nothing.
        ''' </summary>
        Private _changeDate As Nullable(Of DateTime)
        Private _code As String
        Private _detailLevel As Short
        Private _differenceTotalSum As Double
        Private _endDate As Nullable(Of DateTime)
        Private _kuaTotalHours As Double
        Private _kuaTotalSum As Double
        Private _letterID As Integer
        Private _memo As String
        Private _name As String
        Private _plannerEndDate As Nullable(Of DateTime)
        Private _plannerStartDate As Nullable(Of DateTime)
        Private _preliminaryPlanTotalSum As Double
        Private _procurementType_ID As Nullable(Of Guid)
        Private _projectID As Integer
        Private _projectLetterLibraryID As Integer
        Private _quantity As Double
        Private _quantityLocked As Boolean
        Private _responsibilityTitle_ID As Nullable(Of Guid)
        Private _startDate As Nullable(Of DateTime)
        ''' <summary>
        ''' Holds the state as a Short; IsReady compares it with ProcurementLetterStateEnum members.
        ''' </summary>
        Private _state As Short
        Private _unit As String
        Private _user As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Display Order numbers on the data members run from 0 (LetterID) to 18 (ChangeDate) and
        ''' order the fields in generated UI. Memo, ProjectID, ProjectLetterLibraryID and
        ''' QuantityLocked carry none.
        ''' </summary>
        <DataMember(), Display(Order:=18)> _
        Public Property ChangeDate() As Nullable(Of DateTime)
            Get
                Return Me._changeDate
            End Get
            Set(value As Nullable(Of DateTime))
                ' Nullable Equals compares the full date and time, so a value that differs only in
                ' time of day still counts as a change and is validated and stored.
                If (Me._changeDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' StringLength(10) is checked by ValidateProperty on each change. That error is separate
        ''' from the required-code error that OnCodeChanged manages.
        ''' </summary>
        <DataMember(), Display(Order:=1), StringLength(10)> _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(value As String)
                ' String.Equals treats Nothing and an empty string as different, so switching
                ' between them counts as a change and re-runs OnCodeChanged, which flags both.
                If (String.Equals(Me._code, value) = False) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                    ' Runs after the field is stored because OnCodeChanged reads Me.Code; called
                    ' earlier, it would check the old value.
                    Me.OnCodeChanged()
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=11)> _
        Public Property DetailLevel() As Short
            Get
                Return Me._detailLevel
            End Get
            Set(value As Short)
                If (Me._detailLevel <> value) Then
                    Me.RaiseDataMemberChanging("DetailLevel")
                    Me.ValidateProperty("DetailLevel", value)
                    Me._detailLevel = value
                    Me.RaiseDataMemberChanged("DetailLevel")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=8)> _
        Public Property DifferenceTotalSum() As Double
            Get
                Return Me._differenceTotalSum
            End Get
            Set(value As Double)
                ' Doubles are compared with <>, and NaN never equals itself, so assigning NaN
                ' again counts as a change each time and raises the notices again.
                If (Me._differenceTotalSum <> value) Then
                    Me.RaiseDataMemberChanging("DifferenceTotalSum")
                    Me.ValidateProperty("DifferenceTotalSum", value)
                    Me._differenceTotalSum = value
                    Me.RaiseDataMemberChanged("DifferenceTotalSum")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=13)> _
        Public Property EndDate() As Nullable(Of DateTime)
            Get
                Return Me._endDate
            End Get
            Set(value As Nullable(Of DateTime))
                ' Same time-sensitive comparison as ChangeDate. After storing, OnEndDateChanged
                ' re-checks the range, which can add errors to both dates or remove them.
                If (Me._endDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("EndDate")
                    Me.ValidateProperty("EndDate", value)
                    Me._endDate = value
                    Me.RaiseDataMemberChanged("EndDate")
                    Me.OnEndDateChanged()
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=5)> _
        Public Property KuaTotalHours() As Double
            Get
                Return Me._kuaTotalHours
            End Get
            Set(value As Double)
                If (Me._kuaTotalHours <> value) Then
                    Me.RaiseDataMemberChanging("KuaTotalHours")
                    Me.ValidateProperty("KuaTotalHours", value)
                    Me._kuaTotalHours = value
                    Me.RaiseDataMemberChanged("KuaTotalHours")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=6)> _
        Public Property KuaTotalSum() As Double
            Get
                Return Me._kuaTotalSum
            End Get
            Set(value As Double)
                If (Me._kuaTotalSum <> value) Then
                    Me.RaiseDataMemberChanging("KuaTotalSum")
                    Me.ValidateProperty("KuaTotalSum", value)
                    Me._kuaTotalSum = value
                    Me.RaiseDataMemberChanged("KuaTotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key member: Editable(False, AllowInitialValue:=True) makes it read-only apart from an
        ''' initial value, and RoundtripOriginal sends its original value back with updates. Its
        ''' setter skips the data-member changing and changed notices and raises a plain property
        ''' change instead.
        ''' </summary>
        <DataMember(), Display(Order:=0), Editable(False, AllowInitialValue:=True), Key(), RoundtripOriginal()> _
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set(value As Integer)
                If (Me._letterID <> value) Then
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaisePropertyChanged("LetterID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property Memo() As String
            Get
                Return Me._memo
            End Get
            Set(value As String)
                If (String.Equals(Me._memo, value) = False) Then
                    Me.RaiseDataMemberChanging("Memo")
                    Me.ValidateProperty("Memo", value)
                    Me._memo = value
                    Me.RaiseDataMemberChanged("Memo")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=2)> _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(value As String)
                If (String.Equals(Me._name, value) = False) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=15)> _
        Public Property PlannerEndDate() As Nullable(Of DateTime)
            Get
                Return Me._plannerEndDate
            End Get
            Set(value As Nullable(Of DateTime))
                If (Me._plannerEndDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("PlannerEndDate")
                    Me.ValidateProperty("PlannerEndDate", value)
                    Me._plannerEndDate = value
                    Me.RaiseDataMemberChanged("PlannerEndDate")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=14)> _
        Public Property PlannerStartDate() As Nullable(Of DateTime)
            Get
                Return Me._plannerStartDate
            End Get
            Set(value As Nullable(Of DateTime))
                If (Me._plannerStartDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("PlannerStartDate")
                    Me.ValidateProperty("PlannerStartDate", value)
                    Me._plannerStartDate = value
                    Me.RaiseDataMemberChanged("PlannerStartDate")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=7)> _
        Public Property PreliminaryPlanTotalSum() As Double
            Get
                Return Me._preliminaryPlanTotalSum
            End Get
            Set(value As Double)
                If (Me._preliminaryPlanTotalSum <> value) Then
                    Me.RaiseDataMemberChanging("PreliminaryPlanTotalSum")
                    Me.ValidateProperty("PreliminaryPlanTotalSum", value)
                    Me._preliminaryPlanTotalSum = value
                    Me.RaiseDataMemberChanged("PreliminaryPlanTotalSum")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=9)> _
        Public Property ProcurementType_ID() As Nullable(Of Guid)
            Get
                Return Me._procurementType_ID
            End Get
            Set(value As Nullable(Of Guid))
                If (Me._procurementType_ID.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("ProcurementType_ID")
                    Me.ValidateProperty("ProcurementType_ID", value)
                    Me._procurementType_ID = value
                    Me.RaiseDataMemberChanged("ProcurementType_ID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property ProjectID() As Integer
            Get
                Return Me._projectID
            End Get
            Set(value As Integer)
                If (Me._projectID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectID")
                    Me.ValidateProperty("ProjectID", value)
                    Me._projectID = value
                    Me.RaiseDataMemberChanged("ProjectID")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property ProjectLetterLibraryID() As Integer
            Get
                Return Me._projectLetterLibraryID
            End Get
            Set(value As Integer)
                If (Me._projectLetterLibraryID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectLetterLibraryID")
                    Me.ValidateProperty("ProjectLetterLibraryID", value)
                    Me._projectLetterLibraryID = value
                    Me.RaiseDataMemberChanged("ProjectLetterLibraryID")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=3), Editable(True)> _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set(value As Double)
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property

        <DataMember()> _
        Public Property QuantityLocked() As Boolean
            Get
                Return Me._quantityLocked
            End Get
            Set(value As Boolean)
                If (Me._quantityLocked <> value) Then
                    Me.RaiseDataMemberChanging("QuantityLocked")
                    Me.ValidateProperty("QuantityLocked", value)
                    Me._quantityLocked = value
                    Me.RaiseDataMemberChanged("QuantityLocked")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=10)> _
        Public Property ResponsibilityTitle_ID() As Nullable(Of Guid)
            Get
                Return Me._responsibilityTitle_ID
            End Get
            Set(value As Nullable(Of Guid))
                If (Me._responsibilityTitle_ID.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("ResponsibilityTitle_ID")
                    Me.ValidateProperty("ResponsibilityTitle_ID", value)
                    Me._responsibilityTitle_ID = value
                    Me.RaiseDataMemberChanged("ResponsibilityTitle_ID")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=12)> _
        Public Property StartDate() As Nullable(Of DateTime)
            Get
                Return Me._startDate
            End Get
            Set(value As Nullable(Of DateTime))
                ' Stored before OnStartDateChanged runs, so the range check sees the new start
                ' together with the current end.
                If (Me._startDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("StartDate")
                    Me.ValidateProperty("StartDate", value)
                    Me._startDate = value
                    Me.RaiseDataMemberChanged("StartDate")
                    Me.OnStartDateChanged()
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=16)> _
        Public Property State() As Short
            Get
                Return Me._state
            End Get
            Set(value As Short)
                If (Me._state <> value) Then
                    Me.RaiseDataMemberChanging("State")
                    Me.ValidateProperty("State", value)
                    Me._state = value
                    Me.RaiseDataMemberChanged("State")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=4), Editable(True)> _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(value As String)
                If (String.Equals(Me._unit, value) = False) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        <DataMember(), Display(Order:=17)> _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set(value As String)
                If (String.Equals(Me._user, value) = False) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the key LetterID, boxed as an Integer, as the entity's identity, reading the
        ''' field directly.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._letterID
        End Function
    
    End Class
  
End Namespace
