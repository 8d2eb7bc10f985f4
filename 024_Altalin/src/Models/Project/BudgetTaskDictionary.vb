' Stores BudgetTask objects keyed by a normalized form of their ID, on top of ModelDictionaryBase.
' Add inserts or replaces a task, and Values copies the current entries into a read-only
' BudgetTaskCollection. The ProjectModel setter stores the model and calls ResolveContext with it.
Imports Altalin.Utilities
Namespace Models.Project
Public Class BudgetTaskDictionary
    Inherits ModelDictionaryBase

    Public Sub New()

    End Sub
    Friend Sub New(ByRef ProjectModel As ProjectModel)
        _projectModel = ProjectModel
    End Sub


    Private _projectModel As ProjectModel
    Friend Property ProjectModel As ProjectModel
        Get
            Return _projectModel
        End Get
        Set(value As ProjectModel)
            _projectModel = value
            ResolveContext(_projectModel)
            Dim task As BudgetTask
            For Each task In Me.Values

            Next
        End Set
    End Property
    Protected Overrides Function GetClone() As Object
        Return Nothing
    End Function

    Public Function Add(ByRef Instance As BudgetTask) As Boolean
        ' A Nothing task is rejected before any key is built, so the dictionary is left unchanged.
        If Instance Is Nothing Then Return False

        ' Create a normalized version of the task ID to be used as the key
        Dim NormalizedKey As String = Tools.GetNormalizedKey(Instance.ID)
        ' Replace the entry if the key is already present
        If Dictionary.Contains(NormalizedKey) Then
            ' If two tasks' IDs normalize to the same key, the later Add overwrites the earlier
            ' one and still returns True.
            Dictionary(NormalizedKey) = Instance
        Else
            Dictionary.Add(NormalizedKey, Instance)
        End If

        Return True
    End Function

    Public ReadOnly Property Values() As BudgetTaskCollection
        Get
            ' A new snapshot is built on every read, so entries added or removed later do not show
            ' up in it.
            Dim Result As New BudgetTaskCollection
            Dim Element As DictionaryEntry
            For Each Element In CType(Me, IDictionary)
                Result.Add(CType(Element.Value, BudgetTask))
            Next
            Return Result
        End Get
    End Property
End Class
End Namespace
