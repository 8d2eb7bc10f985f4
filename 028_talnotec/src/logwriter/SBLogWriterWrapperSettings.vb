' Holds the target mask that decides which child writers the wrapper creates.
Namespace logwriter
Public Class SBLogWriterWrapperSettings
    Implements ISBLogWriterWrapperSettings

    Public Property LogWriterTargetMask As SBLogWriterWrapper.EventLogTargets Implements ISBLogWriterWrapperSettings.LogWriterTargetMask

End Class

End Namespace
