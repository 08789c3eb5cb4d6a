''' <summary>
''' Clean Now on a machine of the tests' own: a working directory that stands in for C:, the registry
''' under the HOME and MONO_REGISTRY_PATH that tests/run sets, and stubs/ on PATH for Explorer.
''' </summary>
<TestFixture>
Public Class CleanNowTests
    ''' <summary>
    ''' The Run key under LocalMachine gets the planted "Printers Spools" value, which Clean Now
    ''' must remove; SetUp creates the key so opening it for writing never returns Nothing.
    ''' </summary>
    Private Const RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    Private Const MainKey As String = "Software\Microsoft\Internet Explorer\Main"
    Private form As frmSpoolsCleaner
    ''' <summary>
    ''' SetUp saves startDirectory and startPath so TearDown can restore them; machine is a fresh
    ''' random folder under the temp path for each test.
    ''' </summary>
    Private machine, startDirectory, startPath As String

    <SetUp>
    Public Sub MakeMachine()
        startDirectory = Environment.CurrentDirectory
        startPath = Environment.GetEnvironmentVariable("PATH")
        machine = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(machine)
        ' Files the tests plant land inside this folder, so the recursive delete in TearDown
        ' removes them along with it.
        Environment.CurrentDirectory = machine
        ' The stubs folder goes first, joined with the Unix ":" separator, so its programs shadow
        ' any real ones of the same name.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Root, "stubs") & ":" & startPath)
        Registry.LocalMachine.CreateSubKey(RunKey).Close()
        Registry.CurrentUser.CreateSubKey(MainKey).Close()
        ' The form is made only after the directory, PATH and keys are set up, so nothing it does
        ' at load sees the real ones.
        form = New frmSpoolsCleaner()
        form.Show()
    End Sub

    <TearDown>
    Public Sub RestoreMachine()
        form.Close()
        ' Lets the close be processed before the next test shows a new form.
        Application.DoEvents()
        ' The working directory is restored before the folder is deleted, so the process is never
        ' left in a removed directory.
        Environment.CurrentDirectory = startDirectory
        Environment.SetEnvironmentVariable("PATH", startPath)
        Directory.Delete(machine, True)
    End Sub

    <Test>
    Public Sub CleanNowRemovesEverySignThenFindsNone()
        Dim wscript As String = Path.Combine(machine, "wscript")
        ' A copy of sleep named wscript stands in for the worm's host; at 600 seconds it exits
        ' within 5 s only if Clean Now ends it.
        File.Copy("/bin/sleep", wscript)
        Using worm As Process = Process.Start(wscript, "600")
            Try
                MakeReadOnlyFile("C:\WINDOWS\spools.dll.vbs")
                MakeReadOnlyFile("C:\autorun.inf")
                Registry.LocalMachine.OpenSubKey(RunKey, True).SetValue("Printers Spools", "wscript.exe spools.dll.vbs")
                Registry.CurrentUser.OpenSubKey(MainKey, True).SetValue("Window Title", "infected")
                ' Five boxes in this order: one kill, two deletes, the Run value, the title reset.
                Assert.That(ClickReadingBoxes(form, form.btnClean), [Is].EqualTo({"Process killed successfully",
                    "File delete successfully", "File delete successfully", "Registry clear successfully", "Reset successfully"}))
                Assert.That(worm.WaitForExit(5000), [Is].True)
            Finally
                ' Ends the copy if an assertion failed first, so it does not outlive the test.
                If Not worm.HasExited Then worm.Kill()
            End Try
        End Using
        Assert.That(File.Exists("C:\WINDOWS\spools.dll.vbs"), [Is].False)
        Assert.That(File.Exists("C:\autorun.inf"), [Is].False)
        Assert.That(Registry.LocalMachine.OpenSubKey(RunKey).GetValue("Printers Spools"), [Is].Null)
        Assert.That(Registry.CurrentUser.OpenSubKey(MainKey).GetValue("Window Title"), [Is].Null)

        ' With every sign gone, a second click shows only one box, captioned Information.
        Assert.That(ClickReadingBoxes(form, form.btnClean), [Is].EqualTo({"Information"}))
    End Sub

    <Test>
    Public Sub CleanNowReportsAMissingKeyAndStillReturns()
        ' Without MainKey the click shows one Error box; ClickReadingBoxes returning at all shows
        ' the click did not hang.
        Registry.CurrentUser.DeleteSubKeyTree(MainKey)
        Assert.That(ClickReadingBoxes(form, form.btnClean), [Is].EqualTo({"Error"}))
    End Sub
End Class
