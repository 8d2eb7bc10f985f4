' Recomputes schedule letters' capacity, duration and hour figures from their cost-estimate hours
' (KuaTotalHours) and their working-group resources, saves the changes and reports what happened
' to each letter as a message. A view binds to the four commands: the two selection commands
' record whether the selected letters or all letters are meant and ask for confirmation through an
' event, and the confirm-OK command starts the work. The work runs on a background task. That task
' posts loads and saves for two domain data sources to the SynchronizationContext captured at
' construction, then polls private flags that the data-source callbacks clear. On success,
' CostEstimateHoursChanged is raised on that context.
Option Strict On
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Threading
Imports System.Windows.Input

Public Class ScheduleCostHourEstimateChanger

    ''' <summary>
    ''' Keys under which the two domain data sources are registered with and looked up from the
    ''' manager.
    ''' </summary>
    Private Const DDSIDResources As String = "ddsresources"
    Private Const DDSIDLetters As String = "ddsletters"

    ''' <summary>
    ''' Raised by both selection commands; the view is expected to show a confirmation and then
    ''' invoke the OK or Cancel command.
    ''' </summary>
    Public Event UseCostEstimateHoursConfirmationRequired As Action
    ''' <summary>
    ''' Carries the per-letter report or an error text. It is raised directly on whichever thread
    ''' produced it, which is the background worker in every current path.
    ''' </summary>
    Public Event UseCostEstimateHoursMessageDisplayRequested As Action(Of String)
    Public Event UseCostEstimateHoursConfirmationOK As Action
    Public Event UseCostEstimateHoursConfirmationCancel As Action
    ''' <summary>
    ''' Posted to the captured context after the background work finishes without an exception, even
    ''' if no letter was changed.
    ''' </summary>
    Public Event CostEstimateHoursChanged As EventHandler


    Private Property ViewModel As vmScheduleManagement
    Private _Bapp As QBAppBus(Of QBNavigator)
    Private _DDSManager As DomainDataSourceManager
    ''' <summary>
    ''' Captured from the constructing thread. All later data-source calls are marshalled back to
    ''' it, so the instance must be created on the thread that owns those data sources.
    ''' </summary>
    Private _SyncContext As SynchronizationContext


    Sub New(BApp As QBAppBus(Of QBNavigator), vm As vmScheduleManagement)
        _SyncContext = SynchronizationContext.Current
        ViewModel = vm
        _Bapp = BApp
        WireCommands()
        ' Both data sources share one completion pattern. Load errors are marked handled and only
        ' clear the loading flag. Submit errors are marked handled and reported through
        ' SubmitFailed, and the busy flag is cleared so the polling loops can exit.
        _DDSManager = New DomainDataSourceManager(BApp, Nothing)
        _DDSManager.AddDomainDataSource(DDSIDResources, "GetLetterWorkingGroupResourcesQuery",
                       Sub(e)
                           If e.HasError Then e.MarkErrorAsHandled()
                           IsLoadingResources = False
                       End Sub,
                       Sub(e)
                           SubmitFailed = e.HasError
                           If e.HasError Then e.MarkErrorAsHandled()
                           IsSubmittingChanges = False
                       End Sub, New System.Windows.Controls.Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ViewModel.ProjectLetterLibraryID},
                                                                                              New System.Windows.Controls.Parameter() With {.ParameterName = "LetterID", .Value = -1})

        _Bapp.DataWS.CreateBudgetConnection()

        _DDSManager.AddDomainDataSource(DDSIDLetters, "GetScheduleLettersQuery",
                      Sub(e)
                          If e.HasError Then e.MarkErrorAsHandled()
                          IsLoadingLetters = False
                      End Sub,
                      Sub(e)
                          SubmitFailed = e.HasError
                          If e.HasError Then e.MarkErrorAsHandled()
                          IsSubmittingChanges = False
                      End Sub, New System.Windows.Controls.Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ViewModel.ProjectLetterLibraryID})
    End Sub

    Private Sub WireCommands()
        ' Each command simply calls the matching private method; there is no CanExecute condition.
        Me._UseCostEstimateHoursForSelectedCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() UseCostEstimateHoursForSelected())
        Me._UseCostEstimateHoursForAllCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() UseCostEstimateHoursForAll())
        Me._UseCostEstimateHoursConfirmOKCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() UseCostEstimateHoursConfirmOK())
        Me._UseCostEstimateHoursConfirmCancelCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() UseCostEstimateHoursConfirmCancel())
    End Sub


    Private _UseCostEstimateHoursForSelectedCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Private _UseCostEstimateHoursForAllCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Private _UseCostEstimateHoursConfirmOKCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Private _UseCostEstimateHoursConfirmCancelCommand As Talnotec.Silverlight.MVVM.RelayCommand

    Public ReadOnly Property UseCostEstimateHoursForSelectedCommand As ICommand
        Get
            Return Me._UseCostEstimateHoursForSelectedCommand
        End Get
    End Property

    Public ReadOnly Property UseCostEstimateHoursForAllCommand As ICommand
        Get
            Return Me._UseCostEstimateHoursForAllCommand
        End Get
    End Property

    Public ReadOnly Property UseCostEstimateHoursConfirmOKCommand As ICommand
        Get
            Return Me._UseCostEstimateHoursConfirmOKCommand
        End Get
    End Property

    Public ReadOnly Property UseCostEstimateHoursConfirmCancelCommand As ICommand
        Get
            Return Me._UseCostEstimateHoursConfirmCancelCommand
        End Get
    End Property

    Private Sub UseCostEstimateHoursForAll()
        ' Only records the scope; nothing is loaded until the confirm-OK command runs.
        UseCostEstimateHoursType = UseCostEstimateHoursSelectionType.All
        RaiseEvent UseCostEstimateHoursConfirmationRequired()
    End Sub

    Private Sub UseCostEstimateHoursForSelected()
        UseCostEstimateHoursType = UseCostEstimateHoursSelectionType.Selected
        RaiseEvent UseCostEstimateHoursConfirmationRequired()
    End Sub

    Private Sub UseCostEstimateHoursConfirmOK()
        ' The OK event is raised before the work starts, so the view can close its confirmation
        ' first.
        RaiseEvent UseCostEstimateHoursConfirmationOK()
        UseCostEstimateHours()
    End Sub


    Private Sub UseCostEstimateHoursConfirmCancel()
        RaiseEvent UseCostEstimateHoursConfirmationCancel()
    End Sub

    Private Sub OnUseCostEstimateHoursMessageDisplayRequested(str As String)
        RaiseEvent UseCostEstimateHoursMessageDisplayRequested(str)
    End Sub

    Private Sub UseCostEstimateHours()
        ' Re-entry guard: a second OK while a run is in progress is ignored. The flag is cleared
        ' in the Finally block, so a run that throws does not block later runs.
        If IsWorkingKuaTotalHours Then
            Return
        End If

        IsWorkingKuaTotalHours = True

        ' Runs on a worker thread because the helpers below busy-wait for callbacks that are
        ' posted to the captured context. Waiting there from that context's own thread would keep
        ' those posts from running.
        Dim t = Task.Factory.StartNew(Sub()
                                          Try
                                              ' Property-change notifications are suspended for
                                              ' the whole batch and restored in Finally, whatever
                                              ' the outcome.
                                              ViewModel.CallPropertyChange = False
                                              ' If StartLoading returns False, no letters are
                                              ' processed, but the changed event is still posted
                                              ' and CompleteLoading still runs.
                                              If ViewModel.StartLoading Then
                                                  Select Case UseCostEstimateHoursType
                                                      Case UseCostEstimateHoursSelectionType.Selected
                                                          ' With no selection, nothing is processed and no
                                                          ' report message is produced.
                                                          If ViewModel.SelectedLetters Is Nothing Then Exit Select
                                                          Dim letters = ViewModel.SelectedLetters.Cast(Of ScheduleLetter)
                                                          ChangeEstimatesForLetters(letters)
                                                      Case UseCostEstimateHoursSelectionType.All
                                                          LoadAllLettersAndChangeEstimates()
                                                  End Select
                                              End If
                                              _SyncContext.Post(Sub(o) RaiseEvent CostEstimateHoursChanged(Me, EventArgs.Empty), Nothing)
                                          Catch ex As Exception
                                              ' Exceptions skip the changed event and are shown as
                                              ' their plain message text.
                                              OnUseCostEstimateHoursMessageDisplayRequested(ex.Message)
                                          Finally
                                              ViewModel.CallPropertyChange = True
                                              ViewModel.CompleteLoading()
                                              IsWorkingKuaTotalHours = False
                                          End Try
                                      End Sub)

    End Sub

    ''' <summary>
    ''' Reloads the letters data source for the current library ID, recalculates every loaded letter
    ''' and then submits the letters data source. Only this path saves letters here; the Selected
    ''' path saves just the resources of each letter.
    ''' </summary>
    Private Sub LoadAllLettersAndChangeEstimates()
        IsLoadingLetters = True
        _SyncContext.Post(Sub(o)
                              _DDSManager.UpdateParameterValue(DDSIDLetters, 0, ViewModel.ProjectLetterLibraryID)
                              _DDSManager.LoadDDS(DDSIDLetters)
                          End Sub, Nothing)
        ' The letters load callback set up in the constructor sets IsLoadingLetters to False; this
        ' loop blocks the worker until that happens.
        While IsLoadingLetters
            Thread.Sleep(10)
        End While

        Dim letters As IEnumerable(Of ScheduleLetter) = Nothing
        ' Send, not Post, so the entity set is read on the owning thread and assigned before the
        ' next line checks it.
        _SyncContext.Send(Sub(o) letters = vmManagementBase.GetEntitySet(Of ScheduleLetter)(_DDSManager.GetDomainDataSource(DDSIDLetters)), Nothing)
        If letters IsNot Nothing Then
            ChangeEstimatesForLetters(letters)
        End If

        ' SubmitFailed is reset here because ChangeEstimatesForLetters may have left it set by a
        ' per-letter resources save.
        SubmitFailed = False
        IsSubmittingChanges = True
        ' The flag takes SaveChanges' return value, so the wait below ends either when that value
        ' is False or when the submit callback clears it.
        _SyncContext.Post(Sub(o) IsSubmittingChanges = _DDSManager.SaveChanges(DDSIDLetters), Nothing)

        While IsSubmittingChanges
            Thread.Sleep(10)
        End While
        ' The fixed message is shown only when the letters submit reported an error, in addition
        ' to the per-letter report already sent.
        If SubmitFailed Then OnUseCostEstimateHoursMessageDisplayRequested("Tehtävien tallentaminen epäonnistui. Muutoksia ei tallennettu.")
    End Sub

    ''' <summary>
    ''' Sorts each letter into exactly one outcome bucket and then sends one combined report.
    ''' Letters with a nonzero estimate are recalculated and saved one at a time, each waiting for
    ''' its own load and save.
    ''' </summary>
    Private Sub ChangeEstimatesForLetters(letters As IEnumerable(Of ScheduleLetter))

        Dim lockedLetters As New List(Of ScheduleLetter)
        Dim noKuaLetters As New List(Of ScheduleLetter)
        Dim kuaOk As New List(Of ScheduleLetter)
        Dim kuaIsZero As New List(Of ScheduleLetter)
        Dim saveFailed As New List(Of ScheduleLetter)

        For Each letter In letters
            If letter.Locked Then
                lockedLetters.Add(letter)
            Else
                ' Both positive and negative estimates are recalculated; only exactly zero is
                ' skipped.
                If letter.KuaTotalHours <> 0 Then
                    If UseKuaTotalHours(letter) Then
                        kuaOk.Add(letter)
                    ElseIf SubmitFailed Then
                        saveFailed.Add(letter)
                    Else
                        noKuaLetters.Add(letter)
                    End If
                Else
                    kuaIsZero.Add(letter)
                End If
            End If

        Next

        ' Report sections appear in this fixed order: locked, no resources, zero estimate, save
        ' failed, succeeded. Each has a count header, one title line per letter from
        ' LetterTitleConverter and a blank line, and empty sections are omitted.
        Dim sb As New Text.StringBuilder()
        Dim ltc As New LetterTitleConverter()
        If lockedLetters.Count > 0 Then
            sb.AppendLine([String].Format("{0} tehtävää oli lukittu. Näille ei voitu laskea työsaavutusta:", lockedLetters.Count))
            For Each l As ScheduleLetter In lockedLetters
                sb.AppendLine(CStr(ltc.Convert(l, Nothing, Nothing, Nothing)))
            Next
            sb.AppendLine()
        End If
        If noKuaLetters.Count > 0 Then
            sb.AppendLine([String].Format("{0} tehtävällä ei ollut työsaavutuksia. Näille ei voitu laskea työsaavutusta:", noKuaLetters.Count))
            For Each l As ScheduleLetter In noKuaLetters
                sb.AppendLine(CStr(ltc.Convert(l, Nothing, Nothing, Nothing)))
            Next
            sb.AppendLine()
        End If
        If kuaIsZero.Count > 0 Then
            sb.AppendLine([String].Format("{0} tehtävällä ei ollut Kustannuslaskelma [H] arvoa, eikä näille laskettu työsaavutusta:", kuaIsZero.Count))
            For Each l As ScheduleLetter In kuaIsZero
                sb.AppendLine(CStr(ltc.Convert(l, Nothing, Nothing, Nothing)))
            Next
            sb.AppendLine()
        End If
        If saveFailed.Count > 0 Then
            sb.AppendLine([String].Format("{0} tehtävän työsaavutusten tallentaminen epäonnistui. Muutoksia ei tallennettu:", saveFailed.Count))
            For Each l As ScheduleLetter In saveFailed
                sb.AppendLine(CStr(ltc.Convert(l, Nothing, Nothing, Nothing)))
            Next
            sb.AppendLine()
        End If



        If kuaOk.Count > 0 Then
            sb.AppendLine([String].Format("{0} tehtävän työsaavutukset laskettiin onnistuneesti:", kuaOk.Count))
            For Each l As ScheduleLetter In kuaOk
                sb.AppendLine(CStr(ltc.Convert(l, Nothing, Nothing, Nothing)))
            Next
            sb.AppendLine()
        End If

        ' Raised even when every bucket is empty, in which case the message is an empty string.
        OnUseCostEstimateHoursMessageDisplayRequested(sb.ToString)

    End Sub

    ''' <summary>
    ''' Loads the resources of one letter, recalculates letter and resource values on the owning
    ''' thread and submits the resources. It returns False when there are no resources or the submit
    ''' fails.
    ''' </summary>
    Private Function UseKuaTotalHours(ByVal letter As ScheduleLetter) As Boolean
        Dim success As Boolean = True
        ' Reset per letter so that the caller reads only this letter's submit result.
        SubmitFailed = False
        IsLoadingResources = True
        _SyncContext.Post(Sub(o)
                              _DDSManager.UpdateParameterValue(DDSIDResources, 0, ViewModel.ProjectLetterLibraryID)
                              _DDSManager.UpdateParameterValue(DDSIDResources, 1, letter.LetterID)
                              _DDSManager.LoadDDS(DDSIDResources)
                          End Sub, Nothing)

        While IsLoadingResources
            Thread.Sleep(10)
        End While

        _SyncContext.Send(Sub(o)
                              Dim resources As IEnumerable(Of WorkingGroupResource) = vmManagementBase.GetEntitySet(Of WorkingGroupResource)(_DDSManager.GetDomainDataSource(DDSIDResources))
                              ' Guarantees at least one resource, which CalculateCapacity relies
                              ' on for Max and the divisions by resources.Count.
                              If resources.Count > 0 Then
                                  Dim capacity As Double = CalculateCapacity(letter, resources)
                                  UpdateCapacityAndValues(letter, resources, capacity)
                              Else
                                  'No resources to save because we have nothing to calculate capacity from.
                                  success = False
                              End If
                          End Sub, Nothing)

        If success Then
            IsSubmittingChanges = True
            _SyncContext.Post(Sub(o) IsSubmittingChanges = _DDSManager.SaveChanges(DDSIDResources), Nothing)

            While IsSubmittingChanges
                Thread.Sleep(10)
            End While
            ' The submit callback sets SubmitFailed before it clears IsSubmittingChanges, so the
            ' value read here belongs to this save.
            success = Not SubmitFailed
        End If
        Return success
    End Function

    ''' <summary>
    ''' The order of the steps is fixed: capacity, then the letter's duration, then each resource's
    ''' duration, then resource hours, and last the letter totals summed from the resources. Each
    ''' calculation therefore receives the values assigned just before it.
    ''' </summary>
    Private Sub UpdateCapacityAndValues(ByVal letter As ScheduleLetter, ByVal resources As IEnumerable(Of WorkingGroupResource), ByVal capacity As Double)
        letter.Capacity = capacity

        letter.Duration = CalculationFormulas.ScheduleLetter.CalculateDuration(letter)
        UpdateResourcesDuration(resources, letter)
        CalculateResourceTotalHoursAndHoursPerUnit(resources, letter)
        UpdateLetterTotalHoursAndWorkingConsumption(letter, resources)

        letter.User = ViewModel.UserID
    End Sub

    ''' <summary>
    ''' Derives the capacity from the estimate as Quantity divided by an average per-resource
    ''' throughput, where each resource is weighted by its participant equivalents, Amount times
    ''' ParticipantPercent/100. Example: resources (Amount 2, 100%) and (1, 50%) give equivalents 2
    ''' and 0.5, max 2, totalHoursPerShift 2/2+2/0.5=5, average (1+0.25)/2*5=3.125. With 8 shift
    ''' hours and KuaTotalHours 100, the per-resource terms are 100/3.125/8/2=2 and 4/0.5=8, so
    ''' throughput is (2+8)/2=5, and Quantity 50 gives capacity 10.
    ''' </summary>
    Private Function CalculateCapacity(letter As ScheduleLetter, resources As IEnumerable(Of WorkingGroupResource)) As Double
        Dim shiftHours As Double = CalculationFormulas.WorkingGroupResource.GetShiftHours(ViewModel.ProjectInfo.ShiftHours)

        ' A resource with zero Amount or percent makes these Double divisions yield Infinity or
        ' NaN rather than throwing.
        Dim maxAmountOfParticipantEquivalents As Double = resources.Max(Function(r) r.Amount * (r.ParticipantPercent / 100))
        Dim totalHoursPerShift As Double = resources.Sum(Function(r) maxAmountOfParticipantEquivalents / (r.Amount * (r.ParticipantPercent / 100)))


        Dim averageTotalHoursPerShift As Double
        averageTotalHoursPerShift = resources.Sum(Function(r) r.Amount * (r.ParticipantPercent / 100) / maxAmountOfParticipantEquivalents) / resources.Count * totalHoursPerShift

        Dim totalWorkingHoursPerTotalHours As Double = 0

        For Each r In resources
            Dim totalHoursPerWorkingHours = (letter.KuaTotalHours / averageTotalHoursPerShift / shiftHours) / (r.Amount * (r.ParticipantPercent / 100))
            totalWorkingHoursPerTotalHours += totalHoursPerWorkingHours
        Next

        Dim throughput = totalWorkingHoursPerTotalHours / resources.Count

        Return letter.Quantity / throughput
    End Function

    Private Sub UpdateResourcesDuration(ByVal voResources As IEnumerable(Of WorkingGroupResource), ByVal voLetter As ScheduleLetter)
        For Each resource In voResources
            ' Read-only resources keep their existing duration and hours but are still passed to
            ' the letter totals below.
            If Not resource.IsReadOnly Then
                resource.Duration = voLetter.Duration
            End If
        Next
    End Sub

    Private Sub CalculateResourceTotalHoursAndHoursPerUnit(ByVal voResources As IEnumerable(Of WorkingGroupResource), ByVal voLetter As ScheduleLetter)
        For Each resource In voResources
            If Not resource.IsReadOnly Then
                resource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(resource, ViewModel.ProjectInfo.ShiftHours)
                resource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(resource, voLetter)
            End If
        Next
    End Sub

    Private Sub UpdateLetterTotalHoursAndWorkingConsumption(ByVal voLetter As ScheduleLetter, ByVal voResources As IEnumerable(Of WorkingGroupResource))
        ' Runs after the resource hours are updated, so the letter's totals reflect the
        ' recalculated resources.
        voLetter.TotalHours = CalculationFormulas.ScheduleLetter.CalculateTotalHours(voResources)
        voLetter.WorkingConsumption = CalculationFormulas.ScheduleLetter.CalculateWorkingConsumption(voLetter, voResources)
    End Sub


    Private Property UseCostEstimateHoursType As UseCostEstimateHoursSelectionType
    ''' <summary>
    ''' Handshake flags shared between the worker thread and the data-source callbacks; each is set
    ''' before a posted operation and cleared by its callback or by the Finally block.
    ''' </summary>
    Private IsWorkingKuaTotalHours As Boolean = False
    Private IsLoadingLetters As Boolean = False
    Private IsLoadingResources As Boolean = False
    Private IsSubmittingChanges As Boolean = False
    Private SubmitFailed As Boolean = False

    Private Enum UseCostEstimateHoursSelectionType
        ''' <summary>
        ''' Default value before either selection command has run; UseCostEstimateHours does nothing
        ''' for it.
        ''' </summary>
        None
        Selected
        All
    End Enum
End Class
