''' <summary>The window's drive list and Check &amp; Delete, on the drives that this machine has.</summary>
<TestFixture>
Public Class FormTests
    Private form As frmSpoolsCleaner

    <SetUp>
    Public Sub ShowForm()
        form = New frmSpoolsCleaner()
        form.Show()
    End Sub

    <TearDown>
    Public Sub CloseForm()
        form.Close()
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub ListsTheDrivesWithTheFirstPicked()
        ' The list must hold the names in the same order that DriveInfo.GetDrives returns them.
        Dim names As String() = DriveInfo.GetDrives().Select(Function(drive) drive.Name).ToArray()
        Assert.That(form.lstDrives.Items.Cast(Of String)(), [Is].EqualTo(names))
        Assert.That(form.lstDrives.SelectedIndex, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub CheckAndDeleteRemovesTheWormFromThePickedDrive()
        ' Drive names end in a separator, so "C:\" would give "C:\spools.dll.vbs" at the drive's
        ' root.
        Dim spools As String = form.lstDrives.Text & "spools.dll.vbs"
        Dim autorun As String = form.lstDrives.Text & "autorun.inf"
        Try
            ' Both files are read-only, so the form has to clear that attribute before it can
            ' delete them.
            MakeReadOnlyFile(spools)
            MakeReadOnlyFile(autorun)
            Assert.That(ClickReadingBoxes(form, form.btnCheckAndDelete), [Is].EqualTo({"File delete successfully", "File delete successfully"}))
            Assert.That(File.Exists(spools), [Is].False)
            Assert.That(File.Exists(autorun), [Is].False)
        Finally
            ' Runs even if the form failed; DeleteIfThere clears read-only first so the delete
            ' succeeds.
            DeleteIfThere(spools)
            DeleteIfThere(autorun)
        End Try
    End Sub

    <Test>
    Public Sub CheckAndDeleteLeavesAutorunWithoutTheWorm()
        Dim autorun As String = form.lstDrives.Text & "autorun.inf"
        Try
            MakeReadOnlyFile(autorun)
            ' An autorun.inf on its own is not reported as the worm and is left in place.
            Assert.That(ClickReadingBoxes(form, form.btnCheckAndDelete), [Is].EqualTo({"Worms not found"}))
            Assert.That(File.Exists(autorun), [Is].True)
        Finally
            DeleteIfThere(autorun)
        End Try
    End Sub
End Class
