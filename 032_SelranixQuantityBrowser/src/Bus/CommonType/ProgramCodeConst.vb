' Holds two fixed program-code strings for the application.
Namespace Bus.CommonType

    Public Class ProgramCodeConst
        Public Const QUANTITYBROWSER As String = "QBrowser"
        Public Const PRODUCTION As String = "Production"
    End Class

End Namespace
