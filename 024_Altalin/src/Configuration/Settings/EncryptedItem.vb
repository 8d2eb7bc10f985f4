' Keeps a secret setting as plain text in the inherited sValue and converts only at the edges. The
' EncryptedValue property encrypts through Crypto on read and decrypts on write. The constructor
' that takes an EncryptedValue decrypts its input before the base stores it.
Imports Altalin.Utilities


Namespace Configuration.Settings
Public Class EncryptedItem
    Inherits StringItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)
        MyBase.New(Key, ParentPath, ParentType, Value)
    End Sub

    ''' <summary>
    ''' Decrypts Value.Value once, here, so the StringItem base receives the decrypted text.
    ''' </summary>
    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As EncryptedValue)
        MyBase.New(Key, ParentPath, ParentType, Crypto.Decrypt_SHA1_256_UserSpecific(Value.Value, ""))
    End Sub

    Public Property EncryptedValue() As String
        Get
            ' A missing value reads as an empty string, so Nothing is never handed to the encrypt
            ' call.
            If sValue Is Nothing Then
                Return ""
            End If
            Return Crypto.Encrypt_SHA1_256_UserSpecific(sValue, "")
        End Get
        Set(ByVal Value As String)
            sValue = Crypto.Decrypt_SHA1_256_UserSpecific(Value, "")
        End Set
    End Property

    ''' <summary>
    ''' The braces mark the item as encrypted, but the text between them is the decrypted value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key & " = " & "{" & value & "}"
    End Function

    ''' <summary>
    ''' Passes the plain text to the String constructor, so the copy is made without a decrypt and
    ''' encrypt round trip.
    ''' </summary>
    Friend Overrides Function Clone() As Object
        Return New EncryptedItem(Key, ParentPath, ParentType, value)
    End Function
End Class
End Namespace
