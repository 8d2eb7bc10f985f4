' Keeps settings in a DataSet table "YleSettings" loaded from an XML file. Rows are matched by
' section, key and the configuration key given to the constructor. The DataSet loads on the first
' HaeAsetuksetArvo or AsetaAsetuksetArvo call. If the file is missing or has no such table, an
' empty table with the five expected columns is built instead. Lookups set the table's
' DefaultView.RowFilter and read its first row, so the filter is shared state that each call
' replaces. Changes stay in memory until SaveSettings writes the whole DataSet back to the file,
' and Dispose drops them.
Namespace Common.Bus
''' <summary>
''' Class: SBSettingsXMLIO
''' </summary>
''' <remarks>Class for reading/writing settings from/to an XML file.</remarks>
Public Class SBSettingsXMLIO
    Implements IDisposable

    Public SBErr As New SBErr

    ''' <summary>
    ''' Loaded on first read or write. It is reset to Nothing after a failed load, so the next call
    ''' tries the file again.
    ''' </summary>
    Private proSettingsReco As DataSet

    ''' <summary>
    ''' prConfKey is part of every filter and every new row. So rows written under another
    ''' configuration key are invisible to this instance, even with the same section and key.
    ''' </summary>
    Private prConfKey As String
    Private prFileName As String

    ''' <summary>
    ''' Function: SBSettingsXMLIO.HaeAsetuksetArvo
    ''' </summary>
    ''' <param name="vSection">Section name.</param>
    ''' <param name="vKey">Key name.</param>
    ''' <param name="vDefault">Default values</param>
    ''' <returns></returns>
    ''' <remarks>Returns setting value from the settings file or default value.</remarks>
    Public Function HaeAsetuksetArvo(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Object) As String
        ' The type name passed on is empty, which is later treated as System.Object, so this
        ' overload always reads the StringValue column.
        Return HaeAsetuksetArvo(vSection, vKey, vDefault, "")
    End Function

    ''' <summary>
    ''' Function: SBSettingsXMLIO.HaeAsetuksetArvo
    ''' </summary>
    ''' <param name="vSection">Section name.</param>
    ''' <param name="vKey">Key name.</param>
    ''' <param name="vDefault">Default values</param>
    ''' <param name="vTypeName">Value type name.</param>
    ''' <returns></returns>
    ''' <remarks>Returns setting value from the settings file or default value.</remarks>
    Public Function HaeAsetuksetArvo(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Object, ByVal vTypeName As String) As String
        Dim vValue As String
        Dim blSettingsReady As Boolean
        If IsNothing(proSettingsReco) Then
            proSettingsReco = New DataSet
            Dim blFilled As Boolean
            ' An exception from reading the XML reaches the caller; vDefault is not returned in
            ' that case.
            Try
                blFilled = SettingsRecoFill(proSettingsReco)
            Catch
                proSettingsReco = Nothing
                Throw
            End Try
            If blFilled Then
                If SettingsRecoFilter(proSettingsReco, vSection, prConfKey, vKey) Then
                    blSettingsReady = True
                Else
                    blSettingsReady = False
                    vValue = vDefault
                    proSettingsReco = Nothing
                End If
            Else
                blSettingsReady = False
                vValue = vDefault
                proSettingsReco = Nothing
            End If
        Else
            ' The table is already loaded, so only the row filter is replaced for this section and
            ' key.
            If SettingsRecoFilter(proSettingsReco, vSection, prConfKey, vKey) Then
                blSettingsReady = True
            Else
                vValue = vDefault
                proSettingsReco = Nothing
                blSettingsReady = False
            End If
        End If

        If blSettingsReady Then
            ' If no row matches, the setting is absent and vDefault is returned. It is converted
            ' to the String return type, so a default of 5 comes back as "5".
            If proSettingsReco.Tables("YleSettings").DefaultView.Count > 0 Then
                If vTypeName.Length = 0 Then
                    vTypeName = "System.Object"
                End If
                ' Type names compare case-insensitively, so "system.int32" matches too. Int16,
                ' Int32, Double and Boolean read NumberValue, while every other name reads
                ' StringValue. Every result is returned as a String.
                Select Case UCase(vTypeName)
                    Case "SYSTEM.INT16"
                        vValue = CInt(SBFormat.RecoToBus_Short(proSettingsReco.Tables("YleSettings").DefaultView(0).Item("NumberValue")))
                    Case "SYSTEM.INT32"
                        vValue = CInt(SBFormat.RecoToBus_Dbl(proSettingsReco.Tables("YleSettings").DefaultView(0).Item("NumberValue")))
                    Case "SYSTEM.DOUBLE"
                        vValue = SBFormat.RecoToBus_Dbl(proSettingsReco.Tables("YleSettings").DefaultView(0).Item("NumberValue"))
                    Case "SYSTEM.BOOLEAN"
                        vValue = SBFormat.RecoToBus_TF(proSettingsReco.Tables("YleSettings").DefaultView(0).Item("NumberValue"))
                    Case Else
                        vValue = SBFormat.RecoToBus_S(proSettingsReco.Tables("YleSettings").DefaultView(0).Item("StringValue"))

                End Select
            Else
                vValue = vDefault
            End If
        Else
            vValue = vDefault
        End If

        Return vValue
    End Function

    ''' <summary>
    ''' Reads prFileName into the given DataSet and keeps it if a YleSettings table came out.
    ''' Otherwise it adds an empty table through SettingsRecoCreate, so reads return defaults and
    ''' writes create rows instead of failing.
    ''' </summary>
    Private Function SettingsRecoFill(ByRef voDataset As DataSet) As Boolean
        Dim blFileExists As Boolean
        Dim loSBFile As SBFile = New SBFile

        If SBFile.FileExists(prFileName) Then
            ' ReadXml sits outside the Try, so a malformed file throws to the caller, and the
            ' caller then resets the DataSet.
            voDataset.ReadXml(prFileName)
            Try
                Dim vTable As DataTable = voDataset.Tables("YleSettings")
                If Not IsNothing(vTable) Then
                    blFileExists = True
                Else
                    blFileExists = False
                End If
            Catch ex As Exception
                blFileExists = False
            End Try
        Else
            SBErr.SetError(loSBFile.SBErr)
            blFileExists = False
        End If

        If blFileExists Then
            Return True
        ElseIf SettingsRecoCreate(voDataset) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Adds an empty YleSettings table with the five columns the lookups and writes use.
    ''' NumberValue is typed Double and the rest are String. It returns True.
    ''' </summary>
    Public Shared Function SettingsRecoCreate(ByRef voDataset As DataSet) As Boolean
        Dim voXML As DataTable = New DataTable("YleSettings")
        SettingsRecoCreate = True

        voDataset.Tables.Add(voXML)
        voXML.Columns.Add("YleSection", System.Type.GetType("System.String"))
        voXML.Columns.Add("YleKey", System.Type.GetType("System.String"))
        voXML.Columns.Add("YleConfKey", System.Type.GetType("System.String"))
        voXML.Columns.Add("StringValue", System.Type.GetType("System.String"))
        voXML.Columns.Add("NumberValue", System.Type.GetType("System.Double"))
    End Function

    ''' <summary>
    ''' Builds a filter of the form YleSection = … AND YleConfKey = … AND YleKey = …, with each
    ''' value passed through SBFormat.BusToSQL_S_DataTable. It then applies the filter to the shared
    ''' DefaultView and returns True, so a caller must read the view before the next filter replaces
    ''' it.
    ''' </summary>
    Private Shared Function SettingsRecoFilter(ByRef voDataset As DataSet, ByVal vSection As String, ByVal vConKey As String, ByVal vKey As String) As Boolean
        Dim vFilter As String

        vFilter = "YleSection = "
        vFilter += SBFormat.BusToSQL_S_DataTable(vSection)

        vFilter += " AND YleConfKey = "
        vFilter += SBFormat.BusToSQL_S_DataTable(vConKey)

        vFilter += " AND YleKey = "
        vFilter += SBFormat.BusToSQL_S_DataTable(vKey)

        voDataset.Tables("YleSettings").DefaultView.RowFilter = vFilter

        Return True
    End Function

    ''' <summary>
    ''' Function: SBSettingsXMLIO.AsetaAsetuksetArvo
    ''' </summary>
    ''' <param name="vSection"></param>
    ''' <param name="vKey"></param>
    ''' <param name="vValue"></param>
    ''' <returns></returns>
    ''' <remarks>Write data to dataset.</remarks>
    Public Function AsetaAsetuksetArvo(ByVal vSection As String, ByVal vKey As String, ByVal vValue As Object) As Boolean
        ' When nothing was read yet, the file is loaded here as the first HaeAsetuksetArvo does.
        If IsNothing(proSettingsReco) Then
            proSettingsReco = New DataSet
            Try
                ' Unlike a read, a failed load here makes the write report False rather than fall
                ' back to anything.
                If Not SettingsRecoFill(proSettingsReco) Then
                    proSettingsReco = Nothing
                    Return False
                End If
            Catch
                proSettingsReco = Nothing
                Throw
            End Try
        End If
        If SettingsRecoFilter(proSettingsReco, vSection, prConfKey, vKey) Then
            Dim mySettingsData As DataTable = proSettingsReco.Tables("YleSettings")
            Dim newSettings As DataRow

            ' A matching row is updated in place. Both columns are written: the text of vValue,
            ' and its numeric form from SBFormat. So the setting can later be read as a string or
            ' as a number; passing 12 stores "12" in StringValue.
            If mySettingsData.DefaultView.Count > 0 Then
                mySettingsData.DefaultView(0).Item("StringValue") = vValue.ToString
                mySettingsData.DefaultView(0).Item("NumberValue") = SBFormat.BusToSQL_Dbl(SBFormat.RecoToBus_Dbl(vValue))
                Return True
            Else
                newSettings = mySettingsData.NewRow
                newSettings.Item("YleSection") = vSection
                newSettings.Item("YleConfKey") = prConfKey
                newSettings.Item("YleKey") = vKey
                newSettings.Item("StringValue") = vValue.ToString
                newSettings.Item("NumberValue") = SBFormat.BusToSQL_Dbl(SBFormat.RecoToBus_Dbl(vValue))
                mySettingsData.Rows.Add(newSettings)
                ' AcceptChanges commits the added row, so the DataSet holds no pending row state.
                mySettingsData.AcceptChanges()
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Function: SBSettingsXMLIO.SaveSettings
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Writes datatable to XML file.</remarks>
    Public Function SaveSettings() As Boolean

        ' With nothing loaded there is nothing to write: the file is left untouched and True is
        ' returned. A write exception is recorded in SBErr and gives False.
        If Not IsNothing(proSettingsReco) Then
            Try
                proSettingsReco.WriteXml(prFileName)
                Return True
            Catch ex As Exception
                SBErr.SetError(ex)
                Return False
            End Try
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Nothing is read here; the file loads on the first HaeAsetuksetArvo or AsetaAsetuksetArvo call.
    ''' </summary>
    Public Sub New(ByVal vFileName As String, ByVal vConfKey As String)
        prFileName = vFileName
        prConfKey = vConfKey
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Redundanttien kutsujen tunnistaminen

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The DataSet is disposed and dropped whatever the value of disposing. Unsaved changes are
        ' lost, so SaveSettings has to be called first.
        If Not Me.disposedValue Then
            If Not IsNothing(SBErr) Then
                Me.SBErr = Nothing
            End If
            If Not IsNothing(proSettingsReco) Then
                proSettingsReco.Dispose()
                proSettingsReco = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' tämä koodi lisätty Visual Basicin määritelmän oikean toteutuksen välttämiseksi.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Älä muuta tätä koodia. Lisää puhdistuskoodi yllä olevaan Dispose(ByVal disposing As Boolean)-metodiin.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
End Namespace
