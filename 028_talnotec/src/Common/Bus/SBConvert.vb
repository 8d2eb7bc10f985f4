Imports System.IO
Imports System.IO.Compression
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text


Namespace Common.Bus
''' <summary>
''' Shared conversion helpers for XML, UTF-8, DataTables, hex text, images and gzip data. The XML,
''' file and gzip routines report failure through SBFunctionResult: the exception goes into SBErr
''' and the method returns instead of throwing. The other helpers let exceptions reach the caller.
''' </summary>
Public Class SBConvert

    ''' <summary>
    ''' On a parse error ReturnValue is left unassigned and SBErr holds the exception, so callers
    ''' must check for an error before using the document.
    ''' </summary>
    Public Shared Function ConvertStringToXMLDocument(ByVal vXMLString As String) As SBFunctionResult(Of System.Xml.XmlDocument)
        Dim vRes As New SBFunctionResult(Of System.Xml.XmlDocument)

        Try
            Dim vDoc As New Xml.XmlDocument
            ' Clearing XmlResolver stops LoadXml from resolving external DTDs or entities named in
            ' the text, so parsing uses only the string itself.
            vDoc.XmlResolver = Nothing
            vDoc.LoadXml(vXMLString)
            vRes.ReturnValue = vDoc
        Catch ex As Exception
            vRes.SBErr.SetError(ex)
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' A Nothing array yields an empty string rather than an exception.
    ''' </summary>
    Public Shared Function EncodeByteArrayToUTF8String(ByVal voByteArray As Byte()) As String
        If Not IsNothing(voByteArray) Then
            Return System.Text.Encoding.UTF8.GetString(voByteArray)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' A Nothing string gives Nothing, not an empty array, so this is not the exact mirror of
    ''' EncodeByteArrayToUTF8String.
    ''' </summary>
    Public Shared Function EncodeUTF8StringToByteArray(ByVal vText As String) As Byte()
        If Not IsNothing(vText) Then
            Return System.Text.Encoding.UTF8.GetBytes(vText)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The column type comes from the first generic type argument of voList's runtime type, so
    ''' voList must be a generic collection such as List(Of Integer). A plain array or non-generic
    ''' list has no generic arguments, and GetGenericArguments(0) throws. Each item becomes one
    ''' single-column row.
    ''' </summary>
    Public Shared Function ConvertListToDatatable(ByVal voList As IEnumerable, ByVal vDataTableName As String, ByVal vFieldName As String) As System.Data.DataTable
        Dim vDt As New System.Data.DataTable(vDataTableName)
        vDt.Columns.Add(vFieldName, voList.GetType.GetGenericArguments(0))

        For Each vItem As Object In voList
            vDt.Rows.Add(vItem)
        Next

        Return vDt

    End Function

    ''' <summary>
    ''' Reverses ConvertStringToAscHex: Data is pairs of hex digits, one pair per character,
    ''' optionally followed by vCheckSumLenght decimal checksum digits. With checksum length 0 the
    ''' whole string is decoded, so "4142" gives "AB". A checksum mismatch returns Nothing instead
    ''' of text. The hex part must have even length, since each step takes exactly two characters.
    ''' </summary>
    Public Shared Function ConvertAscHexToString(ByVal Data As String, ByVal vCheckSumLenght As Integer) As String

        Dim Rep As String = ""
        Dim SRep As String = ""

        Dim vCheckSumOk As Boolean
        Dim vCheckSumString As String
        Dim vConvertData As String

        '--- Check Check Sum ---
        If vCheckSumLenght > 0 Then
            ' Splits off the trailing checksum digits; Data shorter than vCheckSumLenght makes the
            ' Mid length negative, which throws.
            vConvertData = Microsoft.VisualBasic.Mid(Data, 1, Data.Length - vCheckSumLenght)
            vCheckSumString = Microsoft.VisualBasic.Right(Data, vCheckSumLenght)

            ' The expected checksum is SBCrypt.CountAsciiCodeTotalFromCode over the hex digits,
            ' zero-padded on the left and cut to its rightmost vCheckSumLenght digits.
            ' ConvertStringToAscHex builds it the same way.
            If vCheckSumString = Microsoft.VisualBasic.Right(SBCrypt.CountAsciiCodeTotalFromCode(vConvertData).ToString.PadLeft(vCheckSumLenght, "0"), vCheckSumLenght) Then
                vCheckSumOk = True
            Else
                vCheckSumOk = False
            End If
        Else
            vConvertData = Data
            vCheckSumOk = True
        End If

        If vCheckSumOk = True Then
            Do While vConvertData.Length > 0
                Rep = Convert.ToChar(Convert.ToUInt32(vConvertData.Substring(0, 2), 16)).ToString
                ' Chr maps codes above 127 through the system's ANSI code page, so the decoded
                ' text for such bytes depends on the machine's culture settings.
                SRep &= Chr(Convert.ToInt16(vConvertData.Substring(0, 2), 16)).ToString
                vConvertData = vConvertData.Substring(2, vConvertData.Length - 2)
            Loop
        Else
            SRep = Nothing
        End If

        Return SRep
    End Function

    ''' <summary>
    ''' Writes each character as its Asc code in uppercase hex. When vCheckSumLenght is above 0 it
    ''' then appends that many decimal checksum digits computed over the hex text.
    ''' ConvertAscHexToString must be given the same checksum length to decode it.
    ''' </summary>
    Public Shared Function ConvertStringToAscHex(ByVal Data As String, ByVal vCheckSumLenght As Integer) As String
        Dim Rep As String
        Dim SHex As String = ""

        Do While Data.Length > 0
            ' Hex drops leading zeros, so PadLeft keeps every character at two digits: a line feed
            ' (10) becomes "A" and then "0A", which the decoder's fixed two-character steps need.
            Rep = Hex(Asc(Data.Substring(0, 1).ToString))
            Data = Data.Substring(1, Data.Length - 1)
            SHex &= Rep.PadLeft(2, "0")
        Loop

        If vCheckSumLenght > 0 Then
            SHex &= Microsoft.VisualBasic.Right(SBCrypt.CountAsciiCodeTotalFromCode(SHex).ToString.PadLeft(vCheckSumLenght, "0"), vCheckSumLenght)
        End If

        Return SHex

    End Function

    ''' <summary>
    ''' The MemoryStream is left open because an image loaded with Image.FromStream keeps reading
    ''' from its stream while it is in use.
    ''' </summary>
    Public Shared Function ConvertByteArrayToImage(ByVal vByte As Byte()) As Image
        Dim vMStream As New System.IO.MemoryStream(vByte)
        Return Image.FromStream(vMStream)
    End Function

    ''' <summary>
    ''' The image is encoded in vFormat, for example ImageFormat.Png, so the bytes form a complete
    ''' image in that format and ConvertByteArrayToImage can read them back.
    ''' </summary>
    Public Shared Function ConvertBitmapToBytearray(ByVal voImage As Image, ByVal vFormat As System.Drawing.Imaging.ImageFormat) As Byte()
        Dim voImageData As Byte()
        Dim voMemStream As New MemoryStream
        voImage.Save(voMemStream, vFormat)
        voImageData = voMemStream.ToArray()
        voMemStream.Close()

        voMemStream = Nothing

        Return voImageData
    End Function

    ''' <summary>
    ''' After Save the stream's Position is at its end, so a caller must set Position to 0 before
    ''' reading. The caller owns and disposes the returned stream.
    ''' </summary>
    Public Shared Function ConvertBitmapToMemoryStream(ByVal voImage As Image, ByVal vFormat As System.Drawing.Imaging.ImageFormat) As System.IO.MemoryStream

        Dim voMemStream As New MemoryStream
        voImage.Save(voMemStream, vFormat)
        Return voMemStream

    End Function

    ''' <summary>
    ''' Reads the whole source file into memory, then writes it as gzip to vDestFileName, creating
    ''' or overwriting that file. The one vFileStream variable holds first the source and then the
    ''' target, so the Finally block closes whichever is open when an exception occurs.
    ''' </summary>
    Public Shared Function CompressFile(ByVal vSourceFileName As String, ByVal vDestFileName As String) As SBFunctionResult(Of Boolean)
        Dim vRes As New SBFunctionResult(Of Boolean)

        Dim vFileStream As FileStream = Nothing
        Try
            vFileStream = New FileStream(vSourceFileName, FileMode.Open)
            Dim vByte() As Byte = New Byte(vFileStream.Length - 1) {}
            vFileStream.Read(vByte, 0, vFileStream.Length)
            vFileStream.Close()
            vFileStream = New FileStream(vDestFileName, FileMode.Create)
            ' With leaveOpen False, closing vKompress flushes the gzip trailer and also closes the
            ' target FileStream.
            Dim vKompress As GZipStream = New GZipStream(vFileStream, CompressionMode.Compress, False)
            vKompress.Write(vByte, 0, vByte.Length)
            vKompress.Close()
            vRes.ReturnValue = True
        Catch ex As Exception
            vRes.ReturnValue = False
            vRes.SBErr.SetError(ex)
        Finally
            ' Closing a FileStream that is already closed has no effect, so this is harmless after
            ' a successful run.
            If vFileStream IsNot Nothing Then vFileStream.Close()
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' Decompresses through UncompressByteArrayToMemoryStream and returns the bytes as an array. An
    ''' error in the inner result is copied into this result's SBErr rather than rethrown, and the
    ''' intermediate stream is closed here because nothing else holds it.
    ''' </summary>
    Public Shared Function UncompressByteArray(ByVal vByte() As Byte) As SBFunctionResult(Of Byte())
        Dim vRes As New SBFunctionResult(Of Byte())

        Try
            Using vRetStream As SBFunctionResult(Of System.IO.MemoryStream) = UncompressByteArrayToMemoryStream(vByte)
                If Not vRetStream.HasError Then
                    vRes.ReturnValue = vRetStream.ReturnValue.ToArray
                    vRetStream.ReturnValue.Close()
                    vRetStream.ReturnValue.Dispose()
                    vRetStream.ReturnValue = Nothing
                Else
                    vRes.SBErr.SetError(vRetStream.SBErr)
                End If
            End Using
        Catch ex As Exception
            vRes.SBErr.SetError(ex)
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' Reads the gzip trailer's last four bytes, which hold the uncompressed size, to size the
    ''' output buffer, then inflates in 100-byte reads. The input must therefore be one complete
    ''' gzip stream whose real uncompressed size matches that field.
    ''' </summary>
    Public Shared Function UncompressByteArrayToMemoryStream(ByVal vByte() As Byte) As SBFunctionResult(Of System.IO.MemoryStream)
        Dim vRes As New SBFunctionResult(Of System.IO.MemoryStream)

        Try
            Using vMSstream As New IO.MemoryStream(vByte)
                Using vStreamIN As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(vMSstream, System.IO.Compression.CompressionMode.Decompress)
                    Dim vBuffer(3) As Byte

                    'Read the last 4 bytes to get the length  
                    Dim vPosition As Integer = vMSstream.Length - 4
                    ' The raw MemoryStream is moved before the GZipStream has read anything, and
                    ' Position goes back to 0 so decompression starts at the gzip header.
                    vMSstream.Position = vPosition
                    vMSstream.Read(vBuffer, 0, 4)
                    vMSstream.Position = 0

                    Dim vLengthRaw As Integer = BitConverter.ToInt32(vBuffer, 0)

                    ' The array has vLengthRaw + 101 bytes, so a 100-byte read at any offset up to
                    ' vLengthRaw fits. With vLengthRaw 250, reads return 100, 100 and 50; the last
                    ' Read at offset 250 touches indices up to 349, inside the 351-byte array, and
                    ' returns 0 to end the loop.
                    Dim vBufferRaw(vLengthRaw + 100) As Byte

                    Dim vReadTotal As Int32 = 0
                    Dim vRead As Int32

                    Do While (True)

                        vRead = vStreamIN.Read(vBufferRaw, vReadTotal, 100)

                        If (vRead = 0) Then
                            Exit Do
                        End If

                        vReadTotal += vRead
                    Loop

                    'Close the stream  
                    vStreamIN.Close()
                    vMSstream.Close()

                    'Write the uncompressed bytes that we calculated.  
                    Dim RMStream As New System.IO.MemoryStream
                    ' Only vLengthRaw bytes are copied, dropping the spare tail. The returned
                    ' stream is left positioned at its end, which ToArray ignores but a caller
                    ' reading from it must reset.
                    RMStream.Write(vBufferRaw, 0, vLengthRaw)
                    RMStream.Flush()
                    vRes.ReturnValue = RMStream
                    ' Clearing the local only drops this reference; the stream now belongs to the
                    ' result and its caller.
                    RMStream = Nothing

                End Using
            End Using
        Catch ex As Exception
            vRes.SBErr.SetError(ex)
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' Uses the same trailer-sized decompression as UncompressByteArrayToMemoryStream, but reads
    ''' vSourceFileName and creates or overwrites vDestFileName.
    ''' </summary>
    Public Shared Function UncomporessFile(ByVal vSourceFileName As String, ByVal vDestFileName As String) As SBFunctionResult(Of Boolean)
        Dim vRes As New SBFunctionResult(Of Boolean)

        Dim vMSstream As FileStream = Nothing
        Try

            vMSstream = New FileStream(vSourceFileName, FileMode.Open)
            Dim vStreamIN As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(vMSstream, System.IO.Compression.CompressionMode.Decompress)

            'Read the last 4 bytes to get the length  
            Dim vPosition As Integer = vMSstream.Length - 4
            Dim vBuffer(3) As Byte
            vMSstream.Position = vPosition
            vMSstream.Read(vBuffer, 0, 4)
            vMSstream.Position = 0

            Dim vLengthRaw As Integer = BitConverter.ToInt32(vBuffer, 0)

            Dim vBufferRaw(vLengthRaw + 100) As Byte

            Dim vReadTotal As Int32 = 0
            Dim vRead As Int32

            Do While (True)

                vRead = vStreamIN.Read(vBufferRaw, vReadTotal, 100)

                If (vRead = 0) Then
                    Exit Do
                End If

                vReadTotal += vRead
            Loop

            'Close the stream  
            vStreamIN.Close()

            'Write the uncompressed bytes that we calculated.  
            vMSstream = New FileStream(vDestFileName, FileMode.Create)
            ' vStreamIN.Close also closed the source FileStream, since the GZipStream was built
            ' without leaveOpen. vMSstream now holds the target file, which the Finally block
            ' closes if writing fails.
            vMSstream.Write(vBufferRaw, 0, vLengthRaw)
            vMSstream.Flush()
            'Close and flush the file  
            vMSstream.Close()
            vRes.ReturnValue = True

        Catch ex As Exception
            vRes.ReturnValue = False
            vRes.SBErr.SetError(ex)
        Finally
            If vMSstream IsNot Nothing Then vMSstream.Close()
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' Creates or overwrites vFileName with the whole array. On success the stream is disposed and
    ''' set to Nothing, so the Finally block only acts after a failure. A Nothing array throws
    ''' inside the Try and is reported through SBErr.
    ''' </summary>
    Public Shared Function WriteByteArrayToFile(ByVal vByteArray() As Byte, ByVal vFileName As String) As SBFunctionResult(Of Boolean)
        Dim vRes As New SBFunctionResult(Of Boolean)

        Dim voFileStream As FileStream = Nothing
        Try
            voFileStream = New FileStream(vFileName, FileMode.Create)

            voFileStream.Write(vByteArray, 0, vByteArray.Length)

            voFileStream.Flush()
            voFileStream.Close()
            vRes.ReturnValue = True
            voFileStream.Dispose()
            voFileStream = Nothing
        Catch ex As Exception
            vRes.ReturnValue = False
            vRes.SBErr.SetError(ex)
        Finally
            If voFileStream IsNot Nothing Then voFileStream.Close()
        End Try

        Return vRes
    End Function

    ''' <summary>
    ''' ToArray copies the stream's whole contents regardless of Position, so a stream just filled
    ''' by ConvertBitmapToMemoryStream can be passed without rewinding.
    ''' </summary>
    Public Shared Function WriteMemoryStreamToFile(ByVal voStream As IO.MemoryStream, _
                                                   ByVal vFileName As String) As SBFunctionResult(Of Boolean)
        Return WriteByteArrayToFile(voStream.ToArray(), vFileName)
    End Function

    ''' <summary>
    ''' Returns the gzip form of vByteArray, which UncompressByteArray reads back. A Nothing array
    ''' is reported through SBErr.
    ''' </summary>
    Public Shared Function CompressByteArray(ByVal vByteArray() As Byte) As SBFunctionResult(Of Byte())
        Dim vRes As New SBFunctionResult(Of Byte())

        Try
            Dim vMS As New MemoryStream

            Dim vKompressStream As New GZipStream(vMS, CompressionMode.Compress, False)

            vKompressStream.Write(vByteArray, 0, vByteArray.Length)
            ' The GZipStream must be closed before the MemoryStream is read, because the last
            ' compressed block and the gzip trailer are written only on close. With leaveOpen
            ' False this also closes vMS, and its ToArray still works afterwards.
            vKompressStream.Close()

            vRes.ReturnValue = vMS.ToArray

            vMS.Dispose()
            vMS = Nothing

            vKompressStream.Dispose()
            vKompressStream = Nothing
        Catch ex As Exception
            vRes.SBErr.SetError(ex)
        End Try

        Return vRes
    End Function

End Class
End Namespace
