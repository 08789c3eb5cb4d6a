''' <summary>The program started as the README starts it.</summary>
<TestFixture>
Public Class StartTests

    <Test>
    Public Sub TheProgramStaysUpWithItsWindow()
        ' Starts the program the same way the README does, through the stubs/spoolsfix script.
        Using program As Process = Process.Start(Path.Combine(Root, "stubs", "spoolsfix"))
            Try
                Dim shown As Boolean = False
                ' Up to 60 tries 250 ms apart, about 15 seconds in all.
                For tries As Integer = 1 To 60
                    Dim windows As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                    Using list As Process = Process.Start(windows)
                        ' The quotes match the whole window title as xwininfo prints it.
                        shown = list.StandardOutput.ReadToEnd().Contains("""Spools.dll.vbs Cleaner V1.1""")
                    End Using
                    If shown OrElse program.HasExited Then Exit For
                    Threading.Thread.Sleep(250)
                Next
                Assert.That(shown, [Is].True, "the main window never showed")
                ' False means the program was still running a second after its window showed.
                Assert.That(program.WaitForExit(1000), [Is].False, "the program ended")
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub
End Class
