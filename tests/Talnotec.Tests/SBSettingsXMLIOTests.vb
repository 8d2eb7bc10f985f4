Imports System.IO
Imports talnotec.Common.Bus
Imports Xunit

Public Class SBSettingsXMLIOTests

    <Fact>
    Public Sub HaeAsetuksetArvo_Int32_ReadsAValueBeyondTheShortRange()
        ' A GUID file name under the temp path keeps tests from sharing a settings file.
        Using aSettings As New SBSettingsXMLIO(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml"), "CONF")
            aSettings.HaeAsetuksetArvo("Section", "Timeout", "")
            ' 40000 is above 32767, the largest Int16, so reading it as a short would overflow.
            aSettings.AsetaAsetuksetArvo("Section", "Timeout", 40000)

            ' The fourth argument names the type to read as; the value comes back as the string
            ' "40000".
            Assert.Equal("40000", aSettings.HaeAsetuksetArvo("Section", "Timeout", "0", "System.Int32"))
        End Using
    End Sub

    <Fact>
    Public Sub AsetaAsetuksetArvo_BeforeAnyRead_KeepsTheValueAndSavesIt()
        Dim lcFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Try
            Using aSettings As New SBSettingsXMLIO(lcFile, "CONF")
                ' No read has loaded the file yet, and the write must still be kept.
                Assert.True(aSettings.AsetaAsetuksetArvo("Section", "Name", "Value"))
                Assert.True(aSettings.SaveSettings())
            End Using

            ' A second instance reading the same file proves SaveSettings wrote the value to disk.
            Using aSettings As New SBSettingsXMLIO(lcFile, "CONF")
                Assert.Equal("Value", aSettings.HaeAsetuksetArvo("Section", "Name", ""))
            End Using
        Finally
            ' Deleting in Finally removes the file even when an assertion fails.
            File.Delete(lcFile)
        End Try
    End Sub

End Class
