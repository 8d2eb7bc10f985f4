' Reads and writes settings blocks as an XML file through XmlSerializer and the Block model.
' SetConnection must succeed before any other call: until then reads return Nothing and writes
' return False, and FileName and Path need the connection to be set. Each read deserializes the
' whole file, and each write replaces it.
Imports System.IO
Imports System.Xml.Serialization
Imports Altalin.Enumerations
Imports Altalin.Models

Namespace Configuration.SettingsProviders.TSXFile
Public Class Provider
    Implements Altalin.Configuration.SettingsAdapter.ISettingsFileProvider

    Private oConnection As Models.Connection.FileConnection

    ''' <summary>
    ''' Rejects connections whose file type is not TSX in any letter case or whose file name is
    ''' empty, and keeps the previous connection in that case.
    ''' </summary>
    Public Function SetConnection(ByRef TheConnection As Connection.FileConnection) As Boolean Implements SettingsAdapter.ISettingsFileProvider.SetConnection
        If TheConnection.FileType.ToUpper <> "TSX" Then Return False
        If TheConnection.FileName = "" Then Return False

        oConnection = TheConnection
        Return True
    End Function

    Public ReadOnly Property HasConnection As Boolean Implements SettingsAdapter.ISettingsFileProvider.HasConnection
        Get
            Return oConnection IsNot Nothing
        End Get
    End Property

    Public Property FileName As String
        Get
            Return oConnection.FileName
        End Get
        Set(value As String)
            oConnection.FileName = value
        End Set
    End Property

    Public ReadOnly Property Path As String
        Get
            Return oConnection.Path
        End Get
    End Property

    Public Function ReadSettings(ByVal BlockType As SettingsBlockType) As Settings.Block Implements SettingsAdapter.ISettingsFileProvider.ReadSettings
        Dim settingsStreamReader As StreamReader = Nothing

        ' The range check relies on the enum order, accepting Developer, Services and any values
        ' between them.
        If BlockType < SettingsBlockType.Developer Or BlockType > SettingsBlockType.Services Then Return Nothing
        If oConnection Is Nothing Then Return Nothing

        Try
            Dim DeSerializer As XmlSerializer = New XmlSerializer(GetType(Block))
            settingsStreamReader = New StreamReader(oConnection.FileName)

            Dim settings As Block = CType(DeSerializer.Deserialize(settingsStreamReader), Block)

            settingsStreamReader.Close()

            ' Block stores no block type of its own, so the requested BlockType is stamped on the
            ' result.
            Return settings.saveToSource(BlockType)
        Catch OuterEx As Exception
            ' On any failure, for example malformed XML in settings.tsx, the reader is closed and
            ' the file is copied to settings.tsx.invalid, replacing an earlier copy, while the
            ' original stays in place; the method then returns Nothing.
            Try
                If Not IsNothing(settingsStreamReader) Then
                    settingsStreamReader.Close()
                End If

                Dim objFilePath As New FileInfo(oConnection.FileName)
                objFilePath.CopyTo(String.Concat(objFilePath.FullName, ".invalid"), True)
            Catch innerEx As Exception
                ' Det kan vara så att vi inte kan hantera fel här
            End Try

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns False when there is no connection, the folder cannot be ensured, or serialization or
    ''' I/O fails; on success the file is overwritten with the writable sections of TheBlock.
    ''' </summary>
    Public Function WriteSettings(ByRef TheBlock As Settings.Block) As Boolean Implements SettingsAdapter.ISettingsFileProvider.WriteSettings
        If oConnection Is Nothing Then Return False

        Try
            ' The folder must exist before StreamWriter can create the file in it.
            If Not Altalin.Configuration.Settings.Helper.EnsureFolderExists(oConnection.Path) Then Return False
            Dim Serializer As XmlSerializer = New XmlSerializer(GetType(Block))
            Dim Block As Block = New Block
            Block.loadFromSource(TheBlock)

            Using settingsStreamWriter As StreamWriter = New StreamWriter(oConnection.FileName)
                Serializer.Serialize(settingsStreamWriter, Block)
                settingsStreamWriter.Close()
            End Using

            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

End Class
End Namespace
