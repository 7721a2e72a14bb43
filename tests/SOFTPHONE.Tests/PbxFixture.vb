''' <summary>
''' The PBX stand-in (stubs/pbx) runs on 127.0.0.1:5060 while the tests run.
''' </summary>
<SetUpFixture>
Public Class PbxFixture

    Private pbx As Process

    <OneTimeSetUp>
    Public Sub StartPbx()
        Dim exe = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../stubs/pbx/bin/pbx.exe"))
        ' The output is redirected and read asynchronously so that it keeps being drained.
        pbx = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        pbx.BeginOutputReadLine()
        Threading.Thread.Sleep(500)
    End Sub

    <OneTimeTearDown>
    Public Sub StopPbx()
        ' Softphones deregister before the PBX is killed.
        FreshProfile()
        pbx.Kill()
    End Sub

End Class
