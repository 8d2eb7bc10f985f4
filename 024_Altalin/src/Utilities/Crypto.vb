Option Strict On
Option Explicit On

Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Namespace Utilities
    ''' <summary>
    ''' This static utility class provides static function(s) to crypt.
    ''' </summary>
    Friend Class Crypto
        ''' <summary>
        ''' Private constructor with no body, so the class is used only through its shared members
        ''' and is never instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The ASCII bytes of this string are passed as the CBC initialisation vector in both
        ''' Encrypt_SHA1_256 and Decrypt_SHA1_256. It must encode to exactly one cipher block (16
        ''' bytes for the default 128-bit block) and stay unchanged, or previously encrypted values
        ''' no longer decrypt.
        ''' </summary>
        Private Shared ReadOnly Property InitVector() As String
            Get
                Return "@r%h9@wi#x2ps9ex"
            End Get
        End Property

        ''' <summary>
        ''' Default salt used by the Universal encrypt and decrypt pair. Inside Encrypt_SHA1_256 and
        ''' Decrypt_SHA1_256 a parameter with the same name hides this property, so there the name
        ''' refers to the caller's salt.
        ''' </summary>
        Private Shared ReadOnly Property SaltValue() As String
            Get
                Return "ay32a8h5434kx9!4"
            End Get
        End Property

        ''' <summary>
        ''' Password fed to PasswordDeriveBytes in both directions. With the salt, it fully
        ''' determines the 32-byte key, so changing it makes every stored ciphertext unreadable.
        ''' </summary>
        Private Shared ReadOnly Property PassPhrase() As String
            Get
                Return "nd!8@:31py$pick8"
            End Get
        End Property

        ''' <summary>
        ''' Every crypto call passes through here, so each operation opens a writer on its own.
        ''' </summary>
        Friend Shared Sub WriteToLog(ByVal vText As String)
            Dim oLogWriter As New clsBWriteLog
            ' The log file sits next to the executing assembly: the directory comes from the
            ' assembly location, and a fixed file name is appended.
            Call oLogWriter.StartLogWriting(System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\WriteRes2Log.txt")
            ' Each entry is the current timestamp, a tab character (Chr(9)), then the given text.
            Call oLogWriter.WriteToLog(Now.ToString + Chr(9) + vText)
        End Sub

        ''' <summary>
        ''' encrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="PlainText">string to encrypt</param>
        ''' <param name="Scramble">string to use as additional salt value with default salt</param>
        ''' <returns>incrypted string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Encrypt_SHA1_256_UserSpecific(ByVal PlainText As String, Optional ByVal Scramble As String = "") As String
            WriteToLog("E_US")
            ' When the SecureLicense setting is False, the text is returned unchanged.
            ' Decrypt_SHA1_256_UserSpecific makes the same check, so the pair stays symmetric as
            ' long as the setting does not change between writing and reading a value.
            If GetDoUserCrypt() Then
                Dim sUserName = GetUserName()

                ' An omitted Scramble and an explicit empty string behave the same. A non-empty
                ' Scramble is appended to the user name, so decryption needs both the same user
                ' name and the same Scramble.
                If Scramble = "" Then
                    WriteToLog("E1 " + sUserName)
                    Return Encrypt_SHA1_256(PlainText, sUserName)
                Else
                    WriteToLog("E2 " + sUserName)
                    Return Encrypt_SHA1_256(PlainText, sUserName + Scramble)
                End If
            Else
                Return PlainText
            End If
        End Function

        ''' <summary>
        ''' Builds the user name that serves as the per-user salt. The optional normalisation makes
        ''' the salt independent of the domain prefix and of letter case.
        ''' </summary>
        Private Shared Function GetUserName() As String
            Dim sUserName As String
            Dim lPosition As Integer
            Dim bFixUserName As Boolean

            bFixUserName = False

            ' The FixUserName flag is read from the License section of the system block. If the
            ' section or the item is missing, the flag stays False and the raw
            ' Environment.UserName is used.
            Dim oSettings = Altalin.Configuration.Settings.Root.Create()

            If oSettings.ContainsSection(Altalin.Enumerations.SettingsBlockType.SystemBlock, "License") Then
                Dim oSection = oSettings.GetSection(Altalin.Enumerations.SettingsBlockType.SystemBlock, "License")

                If oSection.ContainsBooleanItem("FixUserName") Then
                    bFixUserName = oSection.GetBooleanItem("FixUserName").value
                End If
            End If

            sUserName = Environment.UserName

            If bFixUserName Then
                ' InStr is 1-based and returns 0 when there is no backslash. Example:
                ' "DOMAIN\User1" has length 12 and its backslash at position 7, so Right keeps 12
                ' - 7 = 5 characters, "User1", and LCase then gives "user1".
                lPosition = InStr(sUserName, "\")

                If lPosition > 0 Then
                    sUserName = Right(sUserName, Len(sUserName) - lPosition)
                End If

                sUserName = LCase(sUserName)
            End If

            Return sUserName
        End Function

        ''' <summary>
        ''' Reads the SecureLicense flag on every call rather than caching it. The flag defaults to
        ''' True, so user-specific encryption is on unless the setting explicitly turns it off.
        ''' </summary>
        Private Shared Function GetDoUserCrypt() As Boolean
            Dim bDoUserCrypt As Boolean
            bDoUserCrypt = True

            Dim oSettings = Altalin.Configuration.Settings.Root.Create()

            If oSettings.ContainsSection(Altalin.Enumerations.SettingsBlockType.SystemBlock, "License") Then
                Dim oSection = oSettings.GetSection(Altalin.Enumerations.SettingsBlockType.SystemBlock, "License")

                If oSection.ContainsBooleanItem("SecureLicense") Then
                    bDoUserCrypt = oSection.GetBooleanItem("SecureLicense").value
                End If
            End If

            ' Logs the decision so the log records which branch each user-specific call took.
            WriteToLog("DoUserCrypt: " + bDoUserCrypt.ToString)
            Return bDoUserCrypt
        End Function

        ''' <summary>
        ''' encrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="PlainText">string to encrypt</param>
        ''' <param name="Scramble">string to use as additional salt value with default salt</param>
        ''' <returns>incrypted string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Encrypt_SHA1_256_Universal(ByVal PlainText As String, Optional ByVal Scramble As String = "") As String
            WriteToLog("E_Universal")
            ' As in the user-specific variant, a non-empty Scramble is appended to the default
            ' salt, giving a different key for each Scramble value.
            If Scramble = "" Then
                WriteToLog("E3")
                Return Encrypt_SHA1_256(PlainText, SaltValue)
            Else
                WriteToLog("E4")
                Return Encrypt_SHA1_256(PlainText, SaltValue + Scramble)
            End If
        End Function

        ''' <summary>
        ''' encrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="PlainText">string to encrypt</param>
        ''' <param name="SaltValue">string to use as salt value for encryption</param>
        ''' <returns>incrypted string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Encrypt_SHA1_256(ByVal PlainText As String, ByVal SaltValue As String) As String
            ' Encryption pipeline: the salt's ASCII bytes and the fixed passphrase derive the key,
            ' the UTF-8 plaintext is encrypted with Rijndael in CBC mode under the fixed IV, and
            ' the result is returned as Base64. Equal inputs and salt give equal output, because
            ' the IV does not vary.
            WriteToLog("E256")
            Dim initVectorBytes As Byte()
            initVectorBytes = Encoding.ASCII.GetBytes(InitVector)

            Dim saltValueBytes As Byte()
            ' This refers to the parameter, not the class property of the same name. Salt text is
            ' encoded as ASCII, so any non-ASCII characters in a user name or Scramble are encoded
            ' as '?', which collapses them in the derived key.
            saltValueBytes = Encoding.ASCII.GetBytes(SaltValue)

            Dim plainTextBytes As Byte()
            plainTextBytes = Encoding.UTF8.GetBytes(PlainText)

            Dim password As PasswordDeriveBytes
            ' Derives the key from the passphrase and salt with SHA1 over 2 iterations.
            ' Decrypt_SHA1_256 uses the identical construction, which is what lets the two methods
            ' round-trip.
            password = New PasswordDeriveBytes(PassPhrase, saltValueBytes, "SHA1", 2)

            Dim keyBytes As Byte()
            Dim symmetricKey As RijndaelManaged
            Dim encryptor As ICryptoTransform
            Dim memoryStream As MemoryStream
            Dim cryptoStream As CryptoStream
            Dim cipherTextBytes As Byte()
            Dim cipherText As String

            ' 32 bytes gives a 256-bit Rijndael key. The block size stays at the default, which is
            ' why the IV has to be 16 bytes.
            keyBytes = password.GetBytes(32)
            symmetricKey = New RijndaelManaged()
            symmetricKey.Mode = CipherMode.CBC
            encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

            memoryStream = New MemoryStream()
            ' CryptoStream in write mode pushes the encrypted bytes into memoryStream as plaintext
            ' is written.
            cryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
            cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
            ' FlushFinalBlock pads and emits the last block, using the default padding of the
            ' algorithm. Without it, the final partial block would be missing from memoryStream.
            cryptoStream.FlushFinalBlock()

            ' The bytes are copied out before the streams are closed, because the array is needed
            ' after disposal.
            cipherTextBytes = memoryStream.ToArray()

            memoryStream.Close()
            cryptoStream.Close()

            ' Base64 makes the binary ciphertext storable as text. Decrypt_SHA1_256 reverses this
            ' step first.
            cipherText = Convert.ToBase64String(cipherTextBytes)

            Return cipherText
        End Function

        ''' <summary>
        ''' decrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="CipherText">string to decrypt</param>
        ''' <param name="Scramble">string to use as additional salt value with default salt</param>
        ''' <returns>clear text string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Decrypt_SHA1_256_UserSpecific(ByVal CipherText As String, Optional ByVal Scramble As String = "") As String
            ' This entry includes the full ciphertext, unlike the encrypt entry, which logs only a
            ' marker.
            WriteToLog("D_US: " + CipherText)
            If GetDoUserCrypt() Then
                Dim sUserName = GetUserName()

                If Scramble = "" Then
                    WriteToLog("D1 " + sUserName)
                    Return Decrypt_SHA1_256(CipherText, sUserName)
                Else
                    WriteToLog("D2 " + sUserName)
                    Return Decrypt_SHA1_256(CipherText, sUserName + Scramble)
                End If
            Else
                ' With SecureLicense off, the input is returned as is, mirroring
                ' Encrypt_SHA1_256_UserSpecific, which also stored it unencrypted.
                Return CipherText
            End If
        End Function

        ''' <summary>
        ''' decrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="CipherText">string to decrypt</param>
        ''' <param name="Scramble">string to use as additional salt value with default salt</param>
        ''' <returns>clear text string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Decrypt_SHA1_256_Universal(ByVal CipherText As String, Optional ByVal Scramble As String = "") As String
            WriteToLog("D_Universal: " + CipherText)
            If Scramble = "" Then
                WriteToLog("D3")
                ' This must receive the same salt string that Encrypt_SHA1_256_Universal used for
                ' the same Scramble; otherwise the derived key differs.
                Return Decrypt_SHA1_256(CipherText, SaltValue)
            Else
                WriteToLog("D4")
                Return Decrypt_SHA1_256(CipherText, SaltValue + Scramble)
            End If
        End Function

        ''' <summary>
        ''' decrypts a string utilizing SHA1
        ''' </summary>
        ''' <param name="CipherText">string to decrypt</param>
        ''' <param name="SaltValue">string to use as salt value for decryption</param>
        ''' <returns>clear text string</returns>
        ''' <remarks></remarks>
        Friend Shared Function Decrypt_SHA1_256(ByVal CipherText As String, ByVal SaltValue As String) As String
            ' Reverse of Encrypt_SHA1_256. The ciphertext is Base64-decoded, then decrypted with a
            ' key derived from the same passphrase, salt and IV, and the UTF-8 text is rebuilt
            ' from the bytes that were read.
            WriteToLog("D256: " + CipherText)
            Dim initVectorBytes As Byte()
            initVectorBytes = Encoding.ASCII.GetBytes(InitVector)

            Dim saltValueBytes As Byte()
            saltValueBytes = Encoding.ASCII.GetBytes(SaltValue)

            Dim cipherTextBytes As Byte()
            ' Convert.FromBase64String throws FormatException when the input is not valid Base64,
            ' for example when plaintext is passed in.
            cipherTextBytes = Convert.FromBase64String(CipherText)

            Dim password As PasswordDeriveBytes
            password = New PasswordDeriveBytes(PassPhrase, saltValueBytes, "SHA1", 2)

            Dim keyBytes As Byte()
            Dim symmetricKey As RijndaelManaged
            Dim decryptor As ICryptoTransform
            Dim memoryStream As MemoryStream
            Dim cryptoStream As CryptoStream

            keyBytes = password.GetBytes(32)
            symmetricKey = New RijndaelManaged()
            symmetricKey.Mode = CipherMode.CBC
            ' A wrong key or salt usually surfaces as a CryptographicException during the read
            ' below, when padding removal fails, rather than as garbled text.
            decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
            memoryStream = New MemoryStream(cipherTextBytes)
            ' In read mode the CryptoStream decrypts as bytes are pulled from the memory stream
            ' that wraps the ciphertext.
            cryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)

            Dim plainTextBytes As Byte()
            ' ReDim takes an upper bound, so the buffer holds Length + 1 bytes. Because padded
            ' plaintext is never longer than the ciphertext, the buffer is large enough.
            ReDim plainTextBytes(cipherTextBytes.Length)    'DIM Array as len + 1
            Dim decryptedByteCount As Integer
            ' A single Read call fills the buffer. Its return value is the number of plaintext
            ' bytes actually produced, and only that many bytes are decoded below.
            decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)

            memoryStream.Close()
            cryptoStream.Close()

            Dim plainText As String
            ' Only the first decryptedByteCount bytes are decoded, so the unused tail of the
            ' oversized buffer does not appear in the result.
            plainText = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)

            Return plainText
        End Function

    End Class
End Namespace
