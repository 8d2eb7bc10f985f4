Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A general free-text warning logged with the WarningItem type. Unlike the specialised
    ''' warnings, it is never merged.
    ''' </summary>
    Public Class WarningItem
        Inherits BaseItem

        Friend Sub New(ByVal Warning As String, _
                       ByVal Sender As String)
            MyBase.New(Warning, _
                       Sender, _
                       EventLogItemType.WarningItem)
        End Sub

        ''' <summary>
        ''' Always false, so identical warnings still appear as separate entries, and Merge also
        ''' refuses.
        ''' </summary>
        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

    End Class

End Namespace
