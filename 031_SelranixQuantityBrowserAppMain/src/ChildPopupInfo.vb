' Groups a popup with the button that opens it and its command buttons.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls

Public Class ChildPopupInfo

    Public Property OpeningCommand As Button
    Public Property Popup As Popup
    Public Property Commands As IEnumerable(Of Button)

End Class
