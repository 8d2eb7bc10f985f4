' Represents one working-group resource line on the client, keyed by a Guid. It carries a name,
' amount, unit, hour and duration figures, a participant percentage, user and change date, and
' integer links to a letter and a project letter library. Every setter compares old and new values
' and, when they differ, validates, stores and raises notifications; the Guid key uses only
' PropertyChanged. Name adds one step after its notifications: OnNameChanged refreshes the
' required-Name validation error. GetIdentity returns the Guid so the entity framework can tell
' instances apart.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class WorkingGroupResource
        Inherits Entity
        
        ''' <summary>
        ''' Unlike ScheduleLetter, this class has no cancel flag. Every real Name change clears the
        ''' validation errors on Name and re-adds the required-Name error when Name is Nothing
        ''' or "". A Name made of spaces passes.
        ''' </summary>
        Private Sub OnNameChanged()
            ' Example: Name goes "Crew A", then "", then Nothing. The first change adds one error.
            ' The second is still a real change because String.Equals("", Nothing) is False, so
            ' the old error is cleared before the new one is added, and only one remains.
            ProcurementLetter.RemoveErrors(Me, "Name")
            If String.IsNullOrEmpty(Me.Name) Then
                ' The error is tied to the Name member only, and its text comes from a different
                ' BusStrings entry than the one ScheduleLetter uses for Code.
                Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String4, New String() {"Name"}))
            End If
        End Sub
        
        '''<summary>
        ''' Creates new WorkingGroupResource instance.
        '''</summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        ''' Gets or sets  the Amount value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property Amount() As Integer
            Get
                Return Me._amount
            End Get
            Set
                ' Integer comparison; reassigning the same amount raises nothing.
                If (Me._amount <> value) Then
                    Me.RaiseDataMemberChanging("Amount")
                    Me.ValidateProperty("Amount", value)
                    Me._amount = value
                    Me.RaiseDataMemberChanged("Amount")
                End If
            End Set
        End Property
        Private _amount As Integer
        
        <DataMember(),  _
         Display(Order:=8)>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                ' Nullable Date equality: clearing a date that is already Nothing is a no-op,
                ' while clearing a set one raises both events.
                If Not Me._changeDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        Private _changeDate As System.Nullable(Of Date)
        
        <DataMember(),  _
         Display(Order:=7)>  _
        Public Property Duration() As Double
            Get
                Return Me._duration
            End Get
            Set
                ' With <>, NaN always counts as a change, while -0.0 over 0.0 does not.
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
        ''' Gets or sets  the HoursPerUnit value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=4)>  _
        Public Property HoursPerUnit() As Double
            Get
                Return Me._hoursPerUnit
            End Get
            Set
                If (Me._hoursPerUnit <> value) Then
                    Me.RaiseDataMemberChanging("HoursPerUnit")
                    Me.ValidateProperty("HoursPerUnit", value)
                    Me._hoursPerUnit = value
                    Me.RaiseDataMemberChanged("HoursPerUnit")
                End If
            End Set
        End Property
        Private _hoursPerUnit As Double
        
        <DataMember()>  _
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set
                ' Here LetterID is an ordinary serialized integer, not the key, so it goes through
                ' the full changing, validate, changed sequence.
                If (Me._letterID <> value) Then
                    Me.RaiseDataMemberChanging("LetterID")
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaiseDataMemberChanged("LetterID")
                End If
            End Set
        End Property
        Private _letterID As Integer
        
        '''<summary>
        ''' Gets or sets  the LetterWorkingGroupID value.
        '''</summary>
        <DataMember(),  _
         Key(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal(),  _
         Display(Order:=0)>  _
        Public Property LetterWorkingGroupID() As System.Guid
            Get
                Return Me._letterWorkingGroupID
            End Get
            Set
                ' The Guid equality operator compares the whole value. A new instance starts at
                ' Guid.Empty, so the first non-empty assignment always passes; only
                ' PropertyChanged follows, not the changing/changed pair.
                If Not (Me._letterWorkingGroupID = value) Then
                    Me.ValidateProperty("LetterWorkingGroupID", value)
                    Me._letterWorkingGroupID = value
                    Me.RaisePropertyChanged("LetterWorkingGroupID")
                End If
            End Set
        End Property
        Private _letterWorkingGroupID As System.Guid
        
        '''<summary>
        ''' Gets or sets  the Name value.
        '''</summary>
        <DataMember(),  _
         Display(Order:=1)>  _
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
                    ' Runs last, after Changed, so it sees the stored value. It is skipped when
                    ' the assigned Name equals the current one, so a never-assigned Name on a new
                    ' instance carries no error.
                    OnNameChanged()
                End If
            End Set
        End Property
        Private _name As String
        
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property ParticipantPercent() As Double
            Get
                Return Me._participantPercent
            End Get
            Set
                ' No range check is applied in this setter; the percentage is stored as given.
                If (Me._participantPercent <> value) Then
                    Me.RaiseDataMemberChanging("ParticipantPercent")
                    Me.ValidateProperty("ParticipantPercent", value)
                    Me._participantPercent = value
                    Me.RaiseDataMemberChanged("ParticipantPercent")
                End If
            End Set
        End Property
        Private _participantPercent As Double
        
        <DataMember()>  _
        Public Property ProjectLetterLibraryID() As Integer
            Get
                Return Me._projectLetterLibraryID
            End Get
            Set
                ' Plain integer link with no association declared in this class; it changes only
                ' through this setter.
                If (Me._projectLetterLibraryID <> value) Then
                    Me.RaiseDataMemberChanging("ProjectLetterLibraryID")
                    Me.ValidateProperty("ProjectLetterLibraryID", value)
                    Me._projectLetterLibraryID = value
                    Me.RaiseDataMemberChanged("ProjectLetterLibraryID")
                End If
            End Set
        End Property
        Private _projectLetterLibraryID As Integer
        
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property TotalHours() As Double
            Get
                Return Me._totalHours
            End Get
            Set
                ' TotalHours is not recomputed from HoursPerUnit, Amount or Duration anywhere in
                ' this class; each is stored only when assigned.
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
                ' Comparison is ordinal, so changing only letter case, such as "h" to "H", counts
                ' as a change and raises both events.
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
         Display(Order:=9)>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                ' User and ChangeDate are stored only as assigned; neither setter fills in the
                ' other.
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
        ''' Returns the values of the identifying properties of this WorkingGroupResource
        ''' instance.
        '''</summary>
        '''<returns>
        ''' An object whose value is the current value of the <see cref="LetterWorkingGroupID"/>
        ''' property. In instances of types derived from this one, this value includes the values of the
        ''' properties identifying this base-type portion of the derived type.
        '''</returns>
        Public Overrides Function GetIdentity() As Object
            ' Returns the boxed Guid field; an instance whose key was never set reports
            ' Guid.Empty.
            Return Me._letterWorkingGroupID
        End Function
    End Class
End Namespace
