' Base view model for a warning window that holds bindable title, description, command text and
' "do not show" checkbox state, and raises NotifyPropertyChanged only on a real change.
' ShowWarning wraps a concrete subclass in a new winWarning and shows it. ContinueCommand exposes
' the subclass's Continue and CanContinue overrides as a RelayCommand.
Imports Talnotec.Silverlight.MVVM
Imports System.Windows

Public MustInherit Class vmWinWarningBase
    Inherits ViewModelBase

    ''' <summary>
    ''' The checkbox starts unchecked and visible, and subclasses may change either value after this
    ''' constructor runs.
    ''' </summary>
    Protected Sub New()
        DoNotShowChecked = False
        DoNotShowVisible = True
    End Sub

    Private _Title As String
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            ' Comparing before assigning means setting the same string again raises no
            ' notification; the VB String <> operator treats Nothing and an empty string as equal.
            If (_Title <> value) Then
                _Title = value
                Me.NotifyPropertyChanged("Title")
            End If
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            If (_Description <> value) Then
                _Description = value
                Me.NotifyPropertyChanged("Description")
            End If
        End Set
    End Property

    Private _DoNotShowText As String
    Public Property DoNotShowText() As String
        Get
            Return _DoNotShowText
        End Get
        Set(ByVal value As String)
            If (_DoNotShowText <> value) Then
                _DoNotShowText = value
                Me.NotifyPropertyChanged("DoNotShowText")
            End If
        End Set
    End Property

    Private _CommandText As String
    Public Property CommandText() As String
        Get
            Return _CommandText
        End Get
        Set(ByVal value As String)
            If (_CommandText <> value) Then
                _CommandText = value
                Me.NotifyPropertyChanged("CommandText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each call creates and shows a separate winWarning for the given view model.
    ''' </summary>
    Public Shared Sub ShowWarning(voVM As vmWinWarningBase)
        Dim winWarning As winWarning

        winWarning = New winWarning(voVM)
        winWarning.Show()
    End Sub

    Private _DoNotShowChecked As Boolean
    ''' <summary>
    ''' This property is Overridable so a subclass can act when the checkbox changes; an override
    ''' that bypasses MyBase loses the change notification.
    ''' </summary>
    Public Overridable Property DoNotShowChecked As Boolean
        Get
            Return _DoNotShowChecked
        End Get
        Set(ByVal value As Boolean)
            If _DoNotShowChecked <> value Then
                _DoNotShowChecked = value
                Me.NotifyPropertyChanged("DoNotShowChecked")
            End If
        End Set
    End Property

    Private _DoNotShowVisible As Boolean
    Public Property DoNotShowVisible As Boolean
        Get
            Return _DoNotShowVisible
        End Get
        Set(value As Boolean)
            If _DoNotShowVisible <> value Then
                _DoNotShowVisible = value
                Me.NotifyPropertyChanged("DoNotShowVisible")
            End If
        End Set
    End Property

#Region "Commands"

    Private _ContinueCommand As RelayCommand
    Public ReadOnly Property ContinueCommand As System.Windows.Input.ICommand
        Get
            ' The command is created on first read and then cached, so every binding gets the same
            ' instance; its can-execute check delegates to CanContinue.
            If _ContinueCommand Is Nothing Then
                _ContinueCommand = New RelayCommand(
                    Sub()
                        Me.Continue()
                    End Sub,
                    Function()
                        Return Me.CanContinue()
                    End Function)
            End If

            Return _ContinueCommand
        End Get
    End Property

    ''' <summary>
    ''' Continue is in brackets because it is a Visual Basic keyword.
    ''' </summary>
    Protected MustOverride Sub [Continue]()
    Protected MustOverride Function CanContinue() As Boolean

#End Region

End Class
