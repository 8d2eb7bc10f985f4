''' <summary>
''' Marks a page view model that feeds the page's ribbon bar (title and bus come from vmPageBase).
''' The ribbon itself (023) is not part of this build.
''' </summary>
Public Interface IRibbonBar
End Interface
