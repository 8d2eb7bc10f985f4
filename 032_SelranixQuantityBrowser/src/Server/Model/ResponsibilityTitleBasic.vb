' Client-side entity with a Guid key, a code and an integer library ID. Setting Code validates and
' stores it, then an empty-code check runs through ProcurementLetter.RemoveErrors and re-adds the
' error while it still applies; IsCancelled switches that check off.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client


Namespace Server.Model
    
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")> _
    Public NotInheritable Class ResponsibilityTitleBasic
        Inherits Entity
        Implements ICancellable
        
#Region " Kiegészítő property-k"

        ''' <summary>
        ''' When True, OnCodeChanged exits before reading or changing ValidationErrors. The flag
        ''' raises no notice and leaves existing errors in place.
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

        Private Sub OnCodeChanged()
            If Me.IsCancelled Then Return
            
            ' Removes only a previous empty-code error, so errors from property validation stay.
            ' After that, the empty-code error is added back if it still applies.
            ProcurementLetter.RemoveErrors(Me, "Code", My.Resources.BusStrings.String1)
            
            ' Fails for Nothing or empty text only, so whitespace passes. The error names only
            ' Code.
            If String.IsNullOrEmpty(Me.Code) Then
                Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String1, New String() {"Code"}))
            End If
        End Sub
        
#End Region

        Private _code As String
        Private _projectLetterLibraryID As Integer
        Private _responsibilityTitleID As Guid

        Public Sub New()
        End Sub

        ''' <summary>
        ''' ValidateProperty enforces StringLength(50) on each change, independently of the
        ''' empty-code error.
        ''' </summary>
        <DataMember(), StringLength(50)> _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(value As String)
                ' Nothing and an empty string are different to String.Equals, so changing one into
                ' the other re-runs the check, and both are flagged.
                If (String.Equals(Me._code, value) = False) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                    ' Must follow the assignment, since OnCodeChanged tests the stored Me.Code.
                    Me.OnCodeChanged()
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

        ''' <summary>
        ''' Key member, editable only as an initial value, with its original value round-tripped.
        ''' The setter raises a plain property change instead of data-member notices.
        ''' </summary>
        <DataMember(), Editable(False, AllowInitialValue:=True), Key(), RoundtripOriginal()> _
        Public Property ResponsibilityTitleID() As Guid
            Get
                Return Me._responsibilityTitleID
            End Get
            Set(value As Guid)
                If ((Me._responsibilityTitleID = value) = False) Then
                    Me.ValidateProperty("ResponsibilityTitleID", value)
                    Me._responsibilityTitleID = value
                    Me.RaisePropertyChanged("ResponsibilityTitleID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the Guid key, boxed, as the identity of the entity.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._responsibilityTitleID
        End Function

    End Class
  
End Namespace
