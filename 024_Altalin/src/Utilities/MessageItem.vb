Imports Altalin.Enumerations

Namespace Utilities

    ''' <summary>
    ''' A plain message entry logged with the MessageItem type. It never merges with other entries,
    ''' so each message stays a separate log item.
    ''' </summary>
    Public Class MessageItem
        Inherits BaseItem

        Friend Sub New(ByVal Message As String, _
                       ByVal Sender As String)
            MyBase.New(Message, _
                       Sender, _
                       EventLogItemType.MessageItem)
        End Sub

        ''' <summary>
        ''' Always false because messages are never combined, and Merge refuses likewise.
        ''' </summary>
        Public Overrides Function CanBeMerged(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

        Public Overrides Function Merge(ByRef Item As BaseItem) As Boolean
            Return False
        End Function

    End Class

End Namespace
