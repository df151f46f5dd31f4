''' <summary>
''' Runs the built program under mono with its registry redirected through MONO_REGISTRY_PATH, then
''' checks what it prints and which registry files it writes. Run gives the program no input and
''' returns everything it printed once it exits.
''' </summary>
Public Class ProgramTests
    Private Shared Function Run(registry As String) As String
        Dim info As New ProcessStartInfo("mono", AppContext.BaseDirectory & "../../../../src/bin/Debug/net48/FensaRex.exe") With {.RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.Environment("MONO_REGISTRY_PATH") = registry
        Dim program = Process.Start(info)
        program.StandardInput.Close()
        ' Output is read to the end before waiting, so a full pipe cannot stall both processes.
        Dim output = program.StandardOutput.ReadToEnd()
        program.WaitForExit()
        Return output
    End Function

    <Fact>
    Sub WritesBothValues()
        Dim folder = Directory.CreateTempSubdirectory().FullName
        Assert.Contains("Registry Keys are written for TLS 1.2.", Run(folder))
        Dim values = File.ReadAllText(folder & "/LocalMachine/software/microsoft/.netframework/v4.0.30319/values.xml")
        For Each name In {"SchUseStrongCrypto", "SystemDefaultTlsVersions"}
            Assert.Contains("<value name=""" & name & """" & vbLf & "type=""int"">1</value>", values)
        Next
    End Sub

    <Fact>
    Sub TellsToRunAsAdministrator()
        ' Path.GetTempFileName creates a file, so the registry path names a file rather than a
        ' folder.
        Assert.Contains("please run as Administrator", Run(Path.GetTempFileName()))
    End Sub
End Class
