Imports System.IO
Imports System.ServiceModel
Imports GalteDor.Admin
Imports GalteDor.iLinkProjectActivate
Imports Xunit

''' <summary>
''' The licences page's activation call: the site's TCMSoap.ini points it at this machine's licence server
''' (stubs/LicenseActivation, started as 029_GalteDor/run.sh starts it), which refuses.
''' </summary>
Public Class LicenceActivationTests

    <Fact>
    Public Sub ActivationIsRefusedWithoutAnActivationCode()
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(root.FullName, "QuantitySuite.sln"))
            root = root.Parent
        Loop
        Dim start As New ProcessStartInfo("bash", "stubs/LicenseActivation/start.sh") With {
            .WorkingDirectory = root.FullName, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(start)
            Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, "start.sh failed: " & output)
        End Using

        ' The address as ctfLicenses.ReturnActivationWSUrl builds it, with the binding of the site's web.config.
        Dim url = CStr(SBWebYle.YleGetIniValueXML(Path.Combine(root.FullName, "029_GalteDor", "src", "TCMSoap.ini"),
                                                  "Activation", "WSUrl", "http://licensing.example/activation"))
        If Not url.EndsWith("/") Then url &= "/"
        Dim client As New iLinkProjectActivateSoapClient(New BasicHttpBinding(), New EndpointAddress(url & "WS/ilinkprojectactivate.asmx"))

        Dim result = client.ReturnActivationCode("Test Company", "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY", "sa", "1234567890")

        Assert.NotEqual(pniResult.eniOK, result.Result)
        Assert.Null(result.ActivationCode)
    End Sub

End Class
