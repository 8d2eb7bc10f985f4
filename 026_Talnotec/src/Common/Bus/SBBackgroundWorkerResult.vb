' Specializes the generic result base so that its return value is a status number from the nested
' enum, alongside the inherited error state.
Namespace Common.Bus
Public Class SBBackgroundWorkerResult
      Inherits Common.Bus.SBGenericResultBase(Of SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber)

#Region " Constructors "
      Public Sub New()
         MyBase.New()
      End Sub
#End Region

#Region " Public properties "
      Public Enum SBBackgroundWorkerResultNumber As Integer
         OK = 0
         UserCancelled = 1
         ErrorOccured = 2
      End Enum
#End Region

End Class
End Namespace
