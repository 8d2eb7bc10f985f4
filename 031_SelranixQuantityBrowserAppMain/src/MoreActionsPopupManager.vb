' Binds an owner's More Actions toggle button, its command buttons and any child popup buttons to
' one popup. The popup opens and closes with the toggle, and closes itself when a command is
' clicked or when focus leaves the related controls. The constructor subscribes every handler and
' Dispose removes the same set, so both walk the owner's collections and expect them unchanged in
' between. Most closing goes through ClosePopupIfOpen, which also unchecks the toggle and closes
' every child popup, keeping button state and popups in step.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Infragistics.Controls.Grids

Public Class MoreActionsPopupManager
    Implements IDisposable

    ''' <summary>
    ''' WithEvents allows handling events declared by the owner interface; the field is cleared when
    ''' the manager is disposed.
    ''' </summary>
    Private WithEvents Owner As IMoreActionsPopupOwner

    Private disposedValue As Boolean

#Region " Constructor "

    Public Sub New(ByVal owner As IMoreActionsPopupOwner)
        MyBase.New()

        Me.Owner = owner

        ' Commands is enumerated without a null check, so the owner must supply a collection even
        ' if it is empty; Accordion and ChildPopups may be Nothing.
        AddHandler Me.Owner.MoreActionsButton.Click, AddressOf cmdMoreActions_Click

        If Me.Owner.Accordion IsNot Nothing Then
            AddHandler Me.Owner.Accordion.LostFocus, AddressOf Accordion_LostFocus
        End If

        For Each b In Me.Owner.Commands
            AddHandler b.Click, AddressOf cmdMoreActionsListButtonClick
        Next

        ' Each child popup's opening button toggles its popup and, when it loses focus, may close
        ' the whole menu; its own commands dismiss the menu like the top-level ones.
        If Me.Owner.ChildPopups IsNot Nothing Then
            For Each info In Me.Owner.ChildPopups
                AddHandler info.OpeningCommand.Click, AddressOf OpenChildPopupCommand_Click
                AddHandler info.OpeningCommand.LostFocus, AddressOf OpenChildPopupCommand_LostFocus
                If info.Commands IsNot Nothing Then
                    For Each b In info.Commands
                        AddHandler b.Click, AddressOf cmdMoreActionsListButtonClick
                    Next
                End If
            Next
        End If
    End Sub

#End Region


#Region " Management Actions: MoreActions Popup Opening "
    Private Sub cmdMoreActions_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' The popup follows the toggle state; a null IsChecked counts as unchecked, which closes
        ' the popup and every child popup.
        If Owner.MoreActionsButton.IsChecked.GetValueOrDefault Then
            Owner.MoreActionsPopup.IsOpen = True
        Else
            Owner.MoreActionsPopup.IsOpen = False
            CloseChildPopups()
        End If

    End Sub

    Private Sub CloseChildPopups()
        If Owner.ChildPopups IsNot Nothing Then
            For Each info In Owner.ChildPopups
                info.Popup.IsOpen = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any command click, top level or inside a child popup, dismisses the whole menu.
    ''' </summary>
    Private Sub cmdMoreActionsListButtonClick(sender As Object, e As System.Windows.RoutedEventArgs)
        ClosePopupIfOpen()
    End Sub

#End Region

#Region " OpenChildPopups"

    ''' <summary>
    ''' Matches by reference identity with the clicked button; returns Nothing when no entry matches
    ''' or ChildPopups is Nothing.
    ''' </summary>
    Private Function GetChildPopupByButton(b As Button) As ChildPopupInfo
        If Owner.ChildPopups IsNot Nothing Then
            For Each info In Owner.ChildPopups
                If Object.ReferenceEquals(b, info.OpeningCommand) Then
                    Return info
                End If
            Next
        End If

        Return Nothing
    End Function

    Private Sub OpenChildPopupCommand_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim info = GetChildPopupByButton(CType(sender, Button))
        ' Places the child popup at least as far right as the wider of the panel and the main
        ' popup. For example, widths 120 and 180 with offset 150 give offset 180, while an
        ' existing offset of 200 is kept.
        info.Popup.HorizontalOffset = Math.Max(Math.Max(Owner.Panel.ActualWidth, Owner.MoreActionsPopup.ActualWidth), info.Popup.HorizontalOffset)
        If info.Popup.IsOpen Then
            info.Popup.IsOpen = False
        Else
            info.Popup.IsOpen = True
        End If
    End Sub

#End Region

#Region " Auto closing"
    ''' <summary>
    ''' Closes the popup if it is visible
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClosePopupIfOpen()
        ' Acts only while the main popup is open, so the toggle and child popups are left
        ' untouched otherwise.
        If Owner.MoreActionsPopup.IsOpen Then
            Owner.MoreActionsPopup.IsOpen = False
            Owner.MoreActionsButton.IsChecked = False
            CloseChildPopups()
        End If
    End Sub

#Region " AutoClose Handlers - ChildPopupCommand"

    Private Sub OpenChildPopupCommand_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs)
        ClosePopupIfOpenAndNotFocused()
    End Sub

#End Region
    Private Sub Accordion_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs)
        ClosePopupIfOpenAndNotFocused()
    End Sub

    ''' <summary>
    ''' Run on focus loss; closes only when keyboard focus has moved to an element that
    ''' IsMoreActionsControlFocused does not recognise.
    ''' </summary>
    Public Sub ClosePopupIfOpenAndNotFocused()
        If Not IsMoreActionsControlFocused() Then
            ClosePopupIfOpen()
        End If
    End Sub

    ''' <summary>
    ''' Focus counts as inside when it is on the toggle button, on a button whose logical parent is
    ''' the owner's panel, or on a button whose DataContext is an AddOnInfo; any other element,
    ''' including Nothing, counts as outside.
    ''' </summary>
    Public Function IsMoreActionsControlFocused() As Boolean
        Dim focusedElement As Object = System.Windows.Input.Keyboard.FocusedElement

        Select Case True
            Case Object.ReferenceEquals(focusedElement, Owner.MoreActionsButton)
                Return True

            Case TypeOf focusedElement Is Button AndAlso Object.ReferenceEquals(CType(focusedElement, Button).Parent, Owner.Panel)
                Return True

            Case TypeOf focusedElement Is Button AndAlso TypeOf CType(focusedElement, Button).DataContext Is Server.Model.AddOnInfo
                Return True

            Case Else
                Return False
        End Select

    End Function

#End Region

#Region " Cleanup "

    ''' <summary>
    ''' Removes exactly the handlers added in the constructor by walking the same collections.
    ''' disposedValue makes repeated calls no-ops, and Owner is cleared even when disposing is
    ''' False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Owner IsNot Nothing Then
                    RemoveHandler Owner.MoreActionsButton.Click, AddressOf cmdMoreActions_Click

                    If Owner.Accordion IsNot Nothing Then
                        RemoveHandler Owner.Accordion.LostFocus, AddressOf Accordion_LostFocus
                    End If

                    For Each b In Owner.Commands
                        RemoveHandler b.Click, AddressOf cmdMoreActionsListButtonClick
                    Next

                    If Owner.ChildPopups IsNot Nothing Then
                        For Each info In Owner.ChildPopups
                            RemoveHandler info.OpeningCommand.Click, AddressOf OpenChildPopupCommand_Click
                            RemoveHandler info.OpeningCommand.LostFocus, AddressOf OpenChildPopupCommand_LostFocus
                            If info.Commands IsNot Nothing Then
                                For Each b In info.Commands
                                    RemoveHandler b.Click, AddressOf cmdMoreActionsListButtonClick
                                Next
                            End If
                        Next
                    End If
                End If
            End If

            Me.Owner = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
