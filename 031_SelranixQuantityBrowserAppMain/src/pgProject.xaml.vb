' This page shows four navigation buttons in panButtons and a slider beside them. Hovering a
' button or moving the slider restyles every button by its distance from the active one, and the
' slider counts only enabled, visible buttons. Clicking a button plays myStoryboard2 on that
' button, and the matching viewmodel command runs only when the animation completes. InitViewModel
' hooks OnLoaded, which calls SetSlider once, and two fields carry state between these handlers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports Talnotec.AppFramework.Silverlight.App
Imports Talnotec.Common.Bus
Imports System.Linq
Imports Talnotec.Silverlight
Imports Talnotec.Silverlight.ui
Imports Selranix.QuantityBrowser.Bus.BO

Partial Public Class pgProject
    Inherits QBPage

    ''' <summary>
    ''' This is set while code changes Slider1.Value itself, so Slider1_ValueChanged ignores that
    ''' change and does not restyle the buttons a second time.
    ''' </summary>
    Dim prSuppressInternalEvents As Boolean
    ''' <summary>
    ''' This holds the clicked button's command from the click until myStoryboard2_Completed
    ''' executes it.
    ''' </summary>
    Dim proCommand As ICommand

#Region "Base"

    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()

        _viewmodel = New vmProject(clsApp.QBApp.QBAppBus)
        ' OnLoaded removes this handler again, so the slider setup runs only on the first load.
        AddHandler _viewmodel.OnLoaded, AddressOf OnLoaded

        'Clear filtersettings
        UIStorage.DataViewUISettings.ClearUIStorage()


    End Sub


    Protected Overrides Function IsNavigatingToUserManagement() As Boolean
        Return True
    End Function

    Private Sub OnLoaded()
        RemoveHandler _viewmodel.OnLoaded, AddressOf OnLoaded

        SetSlider()

    End Sub

#End Region

#Region "Click"

    Private Sub cmdComponents_Click(sender As Object, e As RoutedEventArgs) Handles cmdComponents.Click
        RaiseCommandAfterAnimation(sender, DirectCast(_viewmodel, vmProject).BrowseComponentsCommand)
    End Sub

    Private Sub cmdElements_Click(sender As Object, e As RoutedEventArgs) Handles cmdElements.Click
        RaiseCommandAfterAnimation(sender, DirectCast(_viewmodel, vmProject).BrowseElementsCommand)
    End Sub

    Private Sub cmdResources_Click(sender As Object, e As RoutedEventArgs) Handles cmdResources.Click
        RaiseCommandAfterAnimation(sender, DirectCast(_viewmodel, vmProject).BrowseResourcesCommand)
    End Sub

    Private Sub cmdUsers_Click(sender As Object, e As RoutedEventArgs) Handles cmdUsers.Click
        RaiseCommandAfterAnimation(sender, DirectCast(_viewmodel, vmProject).BrowseUsersCommand)
    End Sub

#End Region

#Region "Hover"

    Private Sub cmdElements_MouseEnter(sender As Object, e As MouseEventArgs) Handles cmdElements.MouseEnter, cmdComponents.MouseEnter, cmdResources.MouseEnter, cmdUsers.MouseEnter
        HoverButton(sender, True)
    End Sub

    Private Sub HoverButton(voActiveButton As Button, vSetSlider As Boolean)

        ' 1-based position in the panel. It lines up with liNumber below.
        Dim liActiveButtonNumber As Integer = panButtons.Children.IndexOf(voActiveButton) + 1
        Dim liNumber As Integer

        'Loop through buttons and resize
        For Each loButton As Button In panButtons.Children
            ' The counter starts at 0 and is incremented before the comparison, so the first child
            ' is number 1. Every child of panButtons must be a Button, or the cast in the loop
            ' fails.
            liNumber += 1

            ' Example: with the 4th button active, buttons 1, 2 and 3 get NormalSmallLeft,
            ' NormalLeft and SelectedNeighborLeft, and button 4 gets Selected. Any button more
            ' than three places away falls to Small.
            If liNumber = liActiveButtonNumber Then
                loButton.Style = Me.Resources("Selected")
            ElseIf liNumber = liActiveButtonNumber - 3 Then
                loButton.Style = Me.Resources("NormalSmallLeft")
            ElseIf liNumber = liActiveButtonNumber - 2 Then
                loButton.Style = Me.Resources("NormalLeft")
            ElseIf liNumber = liActiveButtonNumber - 1 Then
                loButton.Style = Me.Resources("SelectedNeighborLeft")
            ElseIf liNumber = liActiveButtonNumber + 1 Then
                loButton.Style = Me.Resources("SelectedNeighborRight")
            ElseIf liNumber = liActiveButtonNumber + 2 Then
                loButton.Style = Me.Resources("NormalRight")
            ElseIf liNumber = liActiveButtonNumber + 3 Then
                loButton.Style = Me.Resources("NormalSmallRight")
            Else
                loButton.Style = Me.Resources("Small")
            End If

        Next

        'Move slider
        If vSetSlider Then

            'suppress event slider
            prSuppressInternalEvents = True
            ' The slider position is the 1-based index among enabled, visible buttons, which can
            ' differ from the panel position. If the active button is not in that list, IndexOf
            ' gives -1 and the value becomes 0.
            Slider1.Value = panButtons.Children.Cast(Of UIElement)().Where(Function(loBut) DirectCast(loBut, Button).IsEnabled And loBut.Visibility = Windows.Visibility.Visible).ToList().IndexOf(voActiveButton) + 1
            prSuppressInternalEvents = False

        End If

    End Sub

#End Region

#Region "Slider"

    Private Sub SetSlider()

        Dim loFirstButton As Button = Nothing
        Dim loVM As vmProject = DirectCast(_viewmodel, vmProject)

        Dim liNumberOfEnabledButtons As Integer
        ' Each check that passes overwrites loFirstButton, so the last one wins. Example: with
        ' only resources and components available, Maximum is 2 and cmdComponents is highlighted.
        If loVM.HasOwnerRights Then
            liNumberOfEnabledButtons += 1
            loFirstButton = cmdUsers
        End If
        If loVM.HasResources Then
            liNumberOfEnabledButtons += 1
            loFirstButton = cmdResources
        End If
        If loVM.HasComponents Then
            liNumberOfEnabledButtons += 1
            loFirstButton = cmdComponents
        End If
        If loVM.HasBuildingElements Then
            liNumberOfEnabledButtons += 1
            loFirstButton = cmdElements
        End If

        'Set slider properties
        Slider1.Maximum = liNumberOfEnabledButtons

        'suppress event slider
        prSuppressInternalEvents = True
        ' The value is set under suppression, so the handler does not also pick a button.
        ' SelectThisButton does that below.
        Slider1.Value = 1
        prSuppressInternalEvents = False

        'Highlight first button
        SelectThisButton(loFirstButton)


    End Sub

    Private Sub SelectThisButton(voButton As Button)

        ' With no rights or content, no button is highlighted.
        If IsNothing(voButton) Then Exit Sub
        ' False is passed because the slider was already positioned by the caller.
        HoverButton(voButton, False)

    End Sub

    Private Sub Slider1_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles Slider1.ValueChanged

        If Not prSuppressInternalEvents Then

            'Get the button
            Dim loButtonToSelect As Button = DirectCast(panButtons.Children.Cast(Of UIElement)().Where(Function(loBut) DirectCast(loBut, Button).IsEnabled And loBut.Visibility = Windows.Visibility.Visible).Skip(CInt(Slider1.Value) - 1).FirstOrDefault, Button)
            If IsNothing(loButtonToSelect) Then Exit Sub
            ' False keeps HoverButton from writing Slider1.Value back while the user drags.
            HoverButton(loButtonToSelect, False)

        End If

    End Sub

#End Region

#Region "Animation"

    Private Sub RaiseCommandAfterAnimation(voButton As Button, voCommand As ICommand)

        'Set value for right click
        proCommand = voCommand

        'Start the Storyboard / animation

        myStoryboard2.Stop()
        ' The storyboard is stopped first so that all four animations can be retargeted by name to
        ' the clicked button before it restarts.
        myDoubleAnimation4.SetValue(Storyboard.TargetNameProperty, DirectCast(voButton, FrameworkElement).Name)
        myDoubleAnimation5.SetValue(Storyboard.TargetNameProperty, DirectCast(voButton, FrameworkElement).Name)
        myDoubleAnimation6.SetValue(Storyboard.TargetNameProperty, DirectCast(voButton, FrameworkElement).Name)
        myDoubleAnimation7.SetValue(Storyboard.TargetNameProperty, DirectCast(voButton, FrameworkElement).Name)

        myStoryboard2.Begin()

    End Sub

    Private Sub myStoryboard2_Completed(sender As Object, e As EventArgs) Handles myStoryboard2.Completed

        ' The command runs only after the animation ends, with a Nothing parameter. A click during
        ' a running animation restarts it and replaces the command.
        proCommand.Execute(Nothing)

    End Sub

#End Region


End Class
