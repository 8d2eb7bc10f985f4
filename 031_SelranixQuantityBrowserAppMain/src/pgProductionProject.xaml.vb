Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Common
Imports Talnotec.Common.Bus
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Partial Public Class pgProductionProject
    Inherits QBPage

    Public Sub New()
        InitializeComponent()

        'Set the title
        Me.Title = My.Resources.ProdStrings.Project_Title
    End Sub

#Region "Private variables"
    'Flag used to suppress internal events. Normally the value changed from the buttons
    'cause the slider to change, and then the slider value changed updates the buttons.
    'but this is undesired.
    Private prSuppressInternalEvents As Boolean

    'Place holder for a command that will be executed at the end of an 
    'hide animation
    Private proCommand As Windows.Input.ICommand
#End Region

#Region "PAGE OVERRIDES"
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    ''' <summary>
    ''' The slider is set up only once the view model reports it has loaded.
    ''' </summary>
    Public Overrides Sub InitViewModel()
        _viewmodel = New vmProductionProject(clsApp.QBApp.QBAppBus)

        AddHandler _viewmodel.OnLoaded, AddressOf OnLoaded
    End Sub

    ''' <summary>
    ''' The handler detaches itself, so only the first loaded event resets the carousel to Schedule.
    ''' </summary>
    Private Sub OnLoaded()
        'Remove the handler
        RemoveHandler _viewmodel.OnLoaded, AddressOf OnLoaded

        'Change the slider
        SetSlider()

    End Sub

#End Region

#Region "SLIDER AND CAROUSEL BUTTONS"
    ''' <summary>
    ''' Styles every button by its distance from the active one, counting one-based over all
    ''' children of panButtons. With three buttons and the second active, the first gets
    ''' SelectedNeighborLeft and the third SelectedNeighborRight. The NormalSmall and Small styles
    ''' need at least four buttons.
    ''' </summary>
    Private Sub HoverButton(ByVal voActiveButton As Button, ByVal vSetSlider As Boolean)
        'Get the index of the button
        Dim lbutIndex As Integer = panButtons.Children.IndexOf(voActiveButton) + 1

        'Determine the correct state for all buttons
        Dim liCounter As Integer
        Dim lsStyle As Style

        For Each _MenuButton As Button In panButtons.Children
            'Increase counter
            liCounter += 1

            'Set the corresponding style
            If liCounter = lbutIndex Then
                'Jump into expanded mode
                lsStyle = Me.Resources("Selected")
            ElseIf liCounter = lbutIndex - 3 Then
                'Jump into small mode (left)
                lsStyle = Me.Resources("NormalSmallLeft")
            ElseIf liCounter = lbutIndex - 2 Then
                'Jump into normal mode
                lsStyle = Me.Resources("NormalLeft")
            ElseIf liCounter = lbutIndex - 1 Then
                lsStyle = Me.Resources("SelectedNeighborLeft")
            ElseIf liCounter = lbutIndex + 1 Then
                lsStyle = Me.Resources("SelectedNeighborRight")
            ElseIf liCounter = lbutIndex + 2 Then
                'Jump into normal mode
                lsStyle = Me.Resources("NormalRight")
            ElseIf liCounter = lbutIndex + 3 Then
                lsStyle = Me.Resources("NormalSmallRight")
            Else
                'Jump into small
                lsStyle = Me.Resources("Small")
            End If

            'Set the style
            _MenuButton.Style = lsStyle
        Next

        'If required, set the slider too
        If vSetSlider Then
            ' The flag stops ValueChanged from hovering the button again while the slider follows
            ' it.
            prSuppressInternalEvents = True
            Slider1.Value = lbutIndex
            prSuppressInternalEvents = False
        End If
    End Sub

    Private Sub SetSlider()
        'This page always starts with Schedule and we assume Schedule, Procurement and Budget
        Dim liItemCount As Integer = 3
        Dim lButton As Button = cmdSchedule

        'Set the slider
        Slider1.Maximum = liItemCount
        prSuppressInternalEvents = True
        Slider1.Value = 1
        prSuppressInternalEvents = False

        'Select this button
        SelectThisButton(lButton)
    End Sub

    Private Sub SelectThisButton(ByVal voButton As Button)
        If IsNothing(voButton) Then Exit Sub

        'Click this button and select it 
        HoverButton(voButton, False)
    End Sub

    ''' <summary>
    ''' The slider counts only enabled, visible buttons, while HoverButton counts all children.
    ''' Positions match only while all three buttons are shown. CInt rounds the value, so 2.6
    ''' selects the third button.
    ''' </summary>
    Private Sub Slider1_ValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles Slider1.ValueChanged
        If prSuppressInternalEvents Then Exit Sub

        'Get the button at the slider position among the enabled and visible buttons
        Dim lButton As Button = (From Children As Button In panButtons.Children Where Children.IsEnabled = True And Children.Visibility = Windows.Visibility.Visible).Skip(CInt(Slider1.Value) - 1).FirstOrDefault

        'If this is not an empty thing, we just hover it (but do not update the slider)
        If IsNothing(lButton) = False Then
            HoverButton(lButton, False)
        End If
    End Sub

    ''' <summary>
    ''' An active storyboard cannot be retargeted, so it is stopped first. A click during the 333 ms
    ''' shrink restarts it on the new button and replaces the saved command.
    ''' </summary>
    Private Sub RaiseCommandAfterAnimation(ByVal voButton As Button, ByVal voCommand As Windows.Input.ICommand)
        'Save the command to be raised later 
        proCommand = voCommand

        'Stop de storyboard
        myStoryboard2.Stop()

        'Set the target names
        myDoubleAnimation4.SetValue(Storyboard.TargetNameProperty, voButton.Name)
        myDoubleAnimation5.SetValue(Storyboard.TargetNameProperty, voButton.Name)
        ' Animations 6 and 7 are moved off the ellipses named in the XAML, so the clicked button
        ' fades out as it shrinks.
        myDoubleAnimation6.SetValue(Storyboard.TargetNameProperty, voButton.Name)
        myDoubleAnimation7.SetValue(Storyboard.TargetNameProperty, voButton.Name)

        'Start de storyboard
        myStoryboard2.Begin()
    End Sub

    ''' <summary>
    ''' The command runs only after the shrink ends, and only the last clicked one runs.
    ''' </summary>
    Private Sub myStoryboard2_Completed(ByVal sender As Object, ByVal e As System.EventArgs) Handles myStoryboard2.Completed
        'Now we execute the command
        proCommand.Execute(Nothing)

    End Sub

    Private Sub cmdSchedule_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdSchedule.Click
        RaiseCommandAfterAnimation(DirectCast(sender, Button), CType(_viewmodel, vmProductionProject).BrowseScheduleLibraryCommand)
    End Sub

    Private Sub cmdBudget_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdBudget.Click
        RaiseCommandAfterAnimation(DirectCast(sender, Button), CType(_viewmodel, vmProductionProject).BrowseBudgetCommand)
    End Sub

    Private Sub cmdProcurement_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdProcurement.Click
        RaiseCommandAfterAnimation(DirectCast(sender, Button), CType(_viewmodel, vmProductionProject).BrowseProcurementCommand)
    End Sub

    Private Sub cmdSchedule_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles cmdSchedule.MouseEnter, cmdProcurement.MouseEnter, cmdBudget.MouseEnter

        HoverButton(DirectCast(sender, Button), True)
    End Sub

#End Region

End Class
