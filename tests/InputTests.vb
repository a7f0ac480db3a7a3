' The "input" helper: it starts the on-screen keyboard (osk.exe, found on PATH) and exits.
Imports System.Diagnostics
Imports System.IO

Public Class InputTests
    <Fact>
    Public Sub Input_StartsTheKeyboardAndExits()
        ' Each run gets its own temp directory for a fake osk.exe, so the real on-screen keyboard
        ' is never started and parallel runs cannot share a marker file.
        Dim dir = Path.Combine(Path.GetTempPath(), "osk-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim marker = Path.Combine(dir, "started")
        ' The fake keyboard is a shell script that only creates the marker, so the marker
        ' appearing is the proof that input.exe launched it.
        File.WriteAllText(Path.Combine(dir, "osk.exe"), "#!/bin/sh" & vbLf & "touch '" & marker & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "osk.exe")).WaitForExit()
        Dim inputExe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "input", "bin", "Debug", "net48", "input.exe")
        Dim psi As New ProcessStartInfo("mono", """" & inputExe & """") With {.UseShellExecute = False}
        ' The fake directory is placed before the inherited PATH so that the lookup for osk.exe
        ' finds it first.
        psi.EnvironmentVariables("PATH") = dir & ":" & Environment.GetEnvironmentVariable("PATH")
        Using p = Process.Start(psi)
            Assert.True(p.WaitForExit(30000))
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The marker can appear after input.exe has exited, so it is polled every 50 ms for up to
        ' 10 seconds.
        Dim until = Date.Now.AddSeconds(10)
        While Not File.Exists(marker) AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.True(File.Exists(marker))
    End Sub
End Class
