Imports System.Windows
Imports System.Windows.Interactivity
Imports System.Windows.Controls

''' <summary>
''' Declares a public class that has no fields, methods or behavior.
''' </summary>
Public Class ExcelExporter

End Class
