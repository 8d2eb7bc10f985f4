Imports Altalin.Configuration
Imports Altalin.Utilities

Public Class GateTests

    ''' <summary>
    ''' The loader reads each add-on folder; a writer whose developer key does not validate
    ''' against its product and company is left out.
    ''' </summary>
    <Fact>
    Public Sub LoaderRefusesWritersWhoseDeveloperKeyDoesNotValidate()
        ' A GUID-named folder under the temp path gives each run its own empty add-on folder, so
        ' the loader sees only the assemblies copied in below.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
        IO.Directory.CreateDirectory(folder)
        ' The three writer assemblies are copied by file name from the location they were loaded
        ' from; these copies are what LoadAddons must inspect and refuse.
        For Each writerType As Type In {GetType(JydacomWriter.JydacomWriter), GetType(ProcurementPackageWriter.ProcurementPackageWriter), GetType(ProcurementV10Writer.ProcurementV10Writer)}
            IO.File.Copy(writerType.Assembly.Location, IO.Path.Combine(folder, IO.Path.GetFileName(writerType.Assembly.Location)))
        Next
        ' The current item number is taken before loading, so ItemRangeText(start + 1, ...)
        ' returns only the entries this load writes.
        Dim start As Integer = EventLog.Create().GetCurrentItemNumber

        Dim addons As New Addons
        addons.LoadAddons(New Specialized.StringCollection From {folder})

        ' No writer may be registered, and each refused file must be named in the log; the folder
        ' is deleted only after every assertion has passed.
        Assert.Equal(0, addons.Writers.Count)
        Dim log As String = EventLog.ItemRangeText(start + 1, True)
        Assert.Contains("JydacomWriter.dll", log)
        Assert.Contains("ProcurementPackageWriter.dll", log)
        Assert.Contains("ProcurementV10Writer.dll", log)
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub LicenseReportsAnInvalidKeyAsInvalid()
        Dim license As New License("Test Holder", "NOT-A-LICENCE-KEY")
        Assert.False(license.IsValid)
        ' Right 256 must also read as not granted when the key itself is invalid.
        Assert.False(license.GetLicenseOptionByRightNumber(256))
    End Sub

End Class
