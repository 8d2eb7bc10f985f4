Imports Talnotec.AppFramework.Web

Public Class QBWebAppAuthProperties
    Inherits SBWebAppAuthProperties

    ''' <summary>
    ''' QBWebAppSessionList.CreateSessionItem reads this after casting to this type, so it needs
    ''' this class rather than a plain SBWebAppAuthProperties.
    ''' </summary>
    Public Property ProgramCode As String

    Public Sub New(vUserID As String, vPass As String, vCustomerCode As String, vClientWSVersion As Integer, vProgramCode As String)
        Me.UserID = vUserID
        Me.Password = vPass
        Me.CustomerCode = vCustomerCode
        Me.ClientInterfaceVersion = vClientWSVersion
        Me.ProgramCode = vProgramCode
    End Sub

End Class
