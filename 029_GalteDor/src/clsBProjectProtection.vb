' Decides whether a project's password dialog is needed. A project's stored password is kept
' encrypted by clsBProject.CryptPW. A project counts as open when that stored value equals the
' encryption of an empty entry, or when this instance has cached the same encrypted password
' through SetProtection. ProjectProtectedAskPW turns that check into an "ask for password" flag.
' CheckProjectPassword tests a typed password against the stored one, and a caller can cache a
' password that checks out with SetProtection. The cache lives only as long as this object.
Imports System.Data.SqlClient
Imports selranix.common

Public Class clsBProjectProtection

    ''' <summary>
    ''' Project id mapped to the encrypted password cached for it; filled only by SetProtection.
    ''' </summary>
    Private proProtectionDictionary As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Inverts CheckProtection: True means the project is still locked and the password should be
    ''' asked. Only CheckProtection's ReturnValue is read here.
    ''' </summary>
    Public Function ProjectProtectedAskPW(ByVal vProject_ID As Integer, ByVal voConnection As SqlConnection) As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
        Dim oReturnValue As New talnotec.Common.Bus.SBFunctionResult(Of Boolean)()


        'Return value is true then enable button
        If CheckProtection(voConnection, vProject_ID).ReturnValue Then
            oReturnValue.ReturnValue = False
        Else
            oReturnValue.ReturnValue = True
        End If

        Return oReturnValue
    End Function

    Public Function CheckProjectPassword(ByVal voConnection As SqlConnection, _
                            ByVal vProject_ID As Integer, ByVal vEnteredPassword As String) As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
        Dim oReturnValue As New talnotec.Common.Bus.SBFunctionResult(Of Boolean)()

        Dim oResult As talnotec.Common.Bus.SBFunctionResult(Of String) = clsBProject.ReturnProjectPassword(voConnection, vProject_ID)

        If Not oResult.HasError Then
            Dim cryptedDBPassword As String = oResult.ReturnValue

            ' The typed password goes through the same CryptPW call as the stored value, so the
            ' two are compared in encrypted form.
            If (clsBProject.CryptPW(vEnteredPassword, "QS") = oResult.ReturnValue) Then
                oReturnValue.ReturnValue = True
            Else
                oReturnValue.ReturnValue = False
            End If
        End If

        oResult = Nothing
        Return oReturnValue
    End Function

    Public Function CheckProtection(ByVal voConnection As SqlConnection, ByVal vProjekti_ID As Integer) As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
        Dim oReturnValue As New talnotec.Common.Bus.SBFunctionResult(Of Boolean)()

        Dim sPassword As String

        Dim oResult As talnotec.Common.Bus.SBFunctionResult(Of String) = clsBProject.ReturnProjectPassword(voConnection, vProjekti_ID)

        If Not oResult.HasError Then
            Dim crpytedDBPassword As String = oResult.ReturnValue

            ' A stored value equal to an encrypted empty entry means no password is set, so the
            ' project is open without looking at the cache.
            If clsBProject.CryptPW(String.Empty, "QS") = crpytedDBPassword Then
                oReturnValue.ReturnValue = True
                Return oReturnValue
            End If

            sPassword = crpytedDBPassword
            ' GetProtection returns the encrypted password cached by SetProtection, so a match
            ' means this instance already holds the project's current password.
            If GetProtection(vProjekti_ID) = sPassword Then
                oReturnValue.ReturnValue = True
            Else
                oReturnValue.ReturnValue = False
            End If
        Else
            ' On a failed lookup the error is copied into the result and ReturnValue is left
            ' unset.
            oReturnValue.SBErr.SetError(oResult.SBErr)
        End If

        oResult = Nothing
        Return oReturnValue
    End Function

    ''' <summary>
    ''' Returns the cached encrypted password, or String.Empty when the project has none cached.
    ''' </summary>
    Public Function GetProtection(ByVal vProject_ID As Integer) As String
        Dim retVal As String = String.Empty
        'Jos löytyy projetille protection niin sitä käytetään
        If ProtectionExistsInTheCollection(vProject_ID) Then
            retVal = proProtectionDictionary(vProject_ID)
        End If

        GetProtection = retVal
    End Function

    ''' <summary>
    ''' Encrypts before caching so GetProtection's value can be compared directly with the stored
    ''' one. An existing entry is overwritten, so the latest password set wins.
    ''' </summary>
    Public Sub SetProtection(ByVal vProject_ID As Integer, ByRef vPassword As String)
        Dim cryptedPw As String = clsBProject.CryptPW(vPassword, "QS")

        If Not ProtectionExistsInTheCollection(vProject_ID) Then
            proProtectionDictionary.Add(vProject_ID, cryptedPw)
        Else
            proProtectionDictionary(vProject_ID) = cryptedPw
        End If
    End Sub

    Public Function ProtectionExistsInTheCollection(ByVal vProject_ID As Integer) As Boolean
        Dim bReturnValue As Boolean = False
        If proProtectionDictionary.ContainsKey(vProject_ID) Then
            bReturnValue = True
        End If

        Return bReturnValue
    End Function

    Public Sub New()
        proProtectionDictionary = New Dictionary(Of Integer, String)
    End Sub
End Class
