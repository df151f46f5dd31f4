' Writes two DWORD values under the HKLM .NET Framework v4.0.30319 key, then prints success or the
' exception message and waits for a key.
Imports System
Imports Microsoft.Win32

Module Program
    Sub Main(args As String())
        Try

            ' The string "1" is stored as DWORD 1 because of RegistryValueKind.DWord.
            For Each view In {RegistryView.Registry32, RegistryView.Registry64}
                Dim key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view).CreateSubKey("SOFTWARE\Microsoft\.NETFramework\v4.0.30319")
                key.SetValue("SchUseStrongCrypto", "1", RegistryValueKind.DWord)
                key.SetValue("SystemDefaultTlsVersions", "1", RegistryValueKind.DWord)
            Next
            Console.WriteLine("Registry Keys are written for TLS 1.2.")
        Catch ex As Exception
            ' If the first write succeeded before a failure, it stays in place.
            Console.WriteLine(ex.Message + " User have no permission to write into HKLM, please run as Administrator.")
        End Try

        Console.WriteLine("Press any Key to close this program.")
        Console.ReadKey()
    End Sub
End Module
