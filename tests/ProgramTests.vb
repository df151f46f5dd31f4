Public Class ProgramTests
    Private Shared Function Run(registry As String) As String
        Dim info As New ProcessStartInfo("mono", Path.Combine(AppContext.BaseDirectory, "../../../../src/bin/Debug/net48/FensaRex.exe")) With {.RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.Environment("MONO_REGISTRY_PATH") = registry
        Dim program = Process.Start(info)
        program.StandardInput.Close()
        Dim output = program.StandardOutput.ReadToEnd()
        program.WaitForExit()
        Return output
    End Function

    <Fact>
    Sub WritesBothValues()
        Dim folder = Directory.CreateTempSubdirectory().FullName
        Assert.Contains("Registry Keys are written for TLS 1.2.", Run(folder))
        Dim values = File.ReadAllText(Path.Combine(folder, "LocalMachine/software/microsoft/.netframework/v4.0.30319/values.xml"))
        Assert.Contains("<value name=""SchUseStrongCrypto""" & vbLf & "type=""int"">1</value>", values)
        Assert.Contains("<value name=""SystemDefaultTlsVersions""" & vbLf & "type=""int"">1</value>", values)
    End Sub

    <Fact>
    Sub TellsToRunAsAdministrator()
        Assert.Contains("User have no permission to write into HKLM", Run(Path.GetTempFileName()))
    End Sub
End Class
