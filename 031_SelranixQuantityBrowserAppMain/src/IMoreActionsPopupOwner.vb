' Contract for a control that owns a "more actions" toggle button and its popup. It also lists
' child popups and command buttons, and exposes the hosting panel and accordion item.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Imports System.Collections.Generic

Public Interface IMoreActionsPopupOwner

    ReadOnly Property MoreActionsButton() As ToggleButton
    ReadOnly Property MoreActionsPopup() As Popup
    ReadOnly Property ChildPopups() As IEnumerable(Of ChildPopupInfo)
    ReadOnly Property Commands() As IEnumerable(Of Button)

    ReadOnly Property Panel() As Panel
    ReadOnly Property Accordion() As AccordionItem
End Interface
