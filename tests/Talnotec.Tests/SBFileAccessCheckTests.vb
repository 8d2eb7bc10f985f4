Imports talnotec.Common.Bus
Imports Xunit

Public Class SBFileAccessCheckTests

    <Fact>
    Public Sub CanDeleteDirectory_AllowsAnExistingDeletableDirectory()
        ' A fresh GUID-named folder under the temp path keeps runs apart.
        Dim aDir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(aDir)
        Dim aErr As New SBErr
        Try
            ' The error text is the assertion message, so a refusal reports its reason.
            Assert.True(SBFileAccessCheck.CanDeleteDirectory(aDir, aErr), aErr.ErrorText)
        Finally
            ' Deleting in Finally removes the folder even when the assertion fails.
            IO.Directory.Delete(aDir)
        End Try
    End Sub

End Class
