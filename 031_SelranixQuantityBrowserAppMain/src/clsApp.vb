' Holds process-wide shared settings and the single QBApp instance for the application. StartApp
' builds that instance from the main object and returns an error result, and the read-only QBApp
' property hands the instance out afterwards.
Imports Talnotec.Common.Bus

Public Class clsApp

    Private Shared _QBApp As QBApp

    Public Shared Property WindowsUserAccountID As String

    Public Shared Property IsTempUserLogin As Boolean



    Public Shared Property ShowLanguages As String

    Public Shared Property DefaultCustomerCode As String

    Public Shared Property DefaultServerAddress As String

    Public Shared Property UrlCustomerCode As String = Nothing

    Public Shared Property AuthMode As AuthmodeEnum



    Public Shared Property TEMPPI_TUOTANTO As Boolean = False


    Friend Shared Function StartApp(voMain As Main) As SBFunctionErrorResult

        Dim loFee As New SBFunctionErrorResult

        ' This replaces any earlier instance, and until StartApp runs the QBApp property returns
        ' Nothing.
        _QBApp = New QBApp(voMain)

        _QBApp.NewResult.HasError(loFee.SBErr)

        Return loFee


    End Function


    Friend Shared ReadOnly Property QBApp As QBApp
        Get
            Return _QBApp
        End Get
    End Property


    ''' <summary>
    ''' Both is 3, which numerically equals Basic Or Windows.
    ''' </summary>
    Public Enum AuthmodeEnum As Int16
        Basic = 1
        Windows = 2
        Both = 3
    End Enum


End Class
