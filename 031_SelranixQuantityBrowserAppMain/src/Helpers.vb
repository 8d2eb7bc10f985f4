' Defines small event argument types and an exception used across the application. They cover a
' cancellable change carrying old and new values, an invalid cell identified by object and column
' key, generic and project-specific single-value payloads, and a removal notice naming the removed
' letters and the next one to select.
Imports System.ComponentModel.DataAnnotations
Imports Talnotec.NavigationMenu.Model
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.PopupNavigation

''' <summary>
''' Handlers set Cancel to veto the change from OldValue to NewValue. It starts False, so the change
''' goes ahead unless some handler objects.
''' </summary>
Public Class CancellableChancingEventArgs(Of T)
    Inherits EventArgs

    Public Property Cancel As Boolean = False
    Public Property NewValue As T
    Public Property OldValue As T

    Public Sub New(ByVal voNewValue As T, ByVal voOldValue As T)
        NewValue = voNewValue
        OldValue = voOldValue
    End Sub
End Class

Public Class InvalidColumnValueEventArgs
    Inherits EventArgs

    Public Property Obj As Object
    Public Property ColumnKey As String
End Class

Public Class SBSingleValueEventArgs(Of T)
    Inherits EventArgs

    Public Property Value As T

    Public Sub New()
    End Sub

    Public Sub New(ByVal voValue As T)
        Value = voValue
    End Sub

End Class

Public Class ProjectLoadedEventArgs
    Inherits EventArgs

    Public Property Value As Selranix.QuantityBrowser.Server.Model.BudgetProjectInfo

    Public Sub New()
    End Sub

    Public Sub New(ByVal voValue As Selranix.QuantityBrowser.Server.Model.BudgetProjectInfo)
        Value = voValue
    End Sub

End Class

Public Class LettersRemovedEventArgs(Of LetterType)
    Inherits EventArgs

    Public Property RemovedLetters As IEnumerable(Of LetterType)
    Public Property NextSelectedLetter As LetterType

    Public Sub New()
    End Sub

    Public Sub New(ByVal voRemovedLetters As IEnumerable(Of LetterType), ByVal voNextSelectedLetter As LetterType)
        RemovedLetters = voRemovedLetters
        NextSelectedLetter = voNextSelectedLetter
    End Sub

End Class

''' <summary>
''' Follows the usual exception pattern, with message and inner-exception constructors.
''' </summary>
Public Class DublicateIDException
    Inherits System.Exception

    Public Sub New()
    End Sub

    Public Sub New(ByVal vMessage As String)
        MyBase.New(vMessage)
    End Sub

    Public Sub New(ByVal vMessage As String, ByVal vInnerException As System.Exception)
        MyBase.New(vMessage, vInnerException)
    End Sub
End Class
