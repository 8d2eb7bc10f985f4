''' <summary>
''' Context-menu selection modes; its only member selects the clicked cell if it is not already
''' selected.
''' </summary>
Public Enum XamContextMenuSelectionType
    SelectClickedCellIfNotSelected = 1
End Enum
