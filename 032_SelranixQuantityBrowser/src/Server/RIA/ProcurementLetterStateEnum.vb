Namespace Server.RIA
    ''' <summary>
    ''' ProcurementLetter.State: whether the letter's procurement is still in progress or completed (ready).
    ''' </summary>
    Public Enum ProcurementLetterStateEnum As Short
        InProgress = 0
        Completed = 1
    End Enum
End Namespace
