Namespace Utilities

    ''' <summary>
    ''' An immutable record of a message, its sender and a start time. It does not inherit BaseItem,
    ''' so it is not itself a log entry.
    ''' </summary>
    Friend Class TemporaryTimerItem

        Private sMessage As String
        Private sSender As String
        ''' <summary>
        ''' Holds the moment timing began, as supplied by the caller. This class never reads the
        ''' clock itself.
        ''' </summary>
        Private oStartTime As DateTime

        Friend Sub New(ByVal Message As String, _
                       ByVal Sender As String, _
                       ByVal StartTime As DateTime)
            sMessage = Message
            sSender = Sender
            oStartTime = StartTime
        End Sub

        Friend ReadOnly Property Message() As String
            Get
                Return sMessage
            End Get
        End Property
        Friend ReadOnly Property Sender() As String
            Get
                Return sSender
            End Get
        End Property
        Friend ReadOnly Property StartTime() As DateTime
            Get
                Return oStartTime
            End Get
        End Property

    End Class

End Namespace
