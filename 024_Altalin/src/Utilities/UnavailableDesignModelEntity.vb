Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A warning-level entry carrying the supplied text for a design entity that cannot be used.
    ''' </summary>
    Public Class UnavailableDesignModelEntity
        Inherits BaseItem

        Public Sub New(ByVal EntityHandle As String, _
                       ByVal Text As String, _
                       ByVal Sender As String)
            MyBase.New(Text, _
                       Sender, _
                       EventLogItemType.WarningItem)
        End Sub

        ''' <summary>
        ''' Always false, so each report stays a separate log entry, and Merge refuses likewise.
        ''' </summary>
        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

    End Class

End Namespace
