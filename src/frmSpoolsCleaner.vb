' Cleans the spools.dll.vbs worm from this machine and from a chosen drive: it stops explorer and
' any wscript process, deletes the worm and autorun.inf from C:\, and removes its Run-key and
' Internet Explorer title values. A second button checks only the root of the drive chosen in
' lstDrives, which the Load handler fills. Explorer is restarted in a Finally block, so the shell
' returns even when a step fails.
Imports Microsoft.Win32
Imports System.IO

Public Class frmSpoolsCleaner

    ''' <summary>
    ''' Win32 TerminateProcess returns nonzero on success, and btnClean_Click relies on that to know
    ''' when to stop retrying.
    ''' </summary>
    Public Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As IntPtr, _
    ByVal uExitCode As UInteger) As Integer

    Private Sub frmSpoolsCleaner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim drive As DriveInfo
        ' Each drive's Name is its root with a trailing backslash, for example "D:\", which
        ' btnCheckAndDelete_Click joins directly to file names.
        Dim drives() As DriveInfo = DriveInfo.GetDrives
        For Each drive In drives
            Me.lstDrives.Items.Add(drive.Name)
        Next
        ' This picks the first drive, so the list must hold at least one entry.
        Me.lstDrives.SelectedIndex = 0
    End Sub

    Private Sub btnClean_Click(sender As Object, e As EventArgs) Handles btnClean.Click
        Dim infectionFound As Boolean
        Try
            infectionFound = False
            For Each p As Process In Process.GetProcessesByName("explorer")
                ' This retries until the call succeeds, with exit code 1, and DoEvents keeps the
                ' form painting while it waits.
                Do Until TerminateProcess(p.Handle, 1)
                    Application.DoEvents
                Loop
            Next
            Dim w As Process
            ' Each matching wscript process is killed and gets its own message.
            For Each w In Process.GetProcesses
                If w.ProcessName = "wscript" Then
                    infectionFound = True
                    w.Kill()
                    MessageBox.Show("Process killed.", "Process killed successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Next

            Dim spools As String = "C:\WINDOWS\spools.dll.vbs"
            If File.Exists(spools) Then
                infectionFound = True
                ' Normal clears read-only, hidden and system flags, so Delete is not refused
                ' because of a read-only flag.
                File.SetAttributes(spools, FileAttributes.Normal)
                File.Delete(spools)
                MessageBox.Show(spools & " deleted.", "File delete successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Dim autorun As String = "C:\autorun.inf"
            If File.Exists(autorun) Then
                infectionFound = True
                File.SetAttributes(autorun, FileAttributes.Normal)
                File.Delete(autorun)
                MessageBox.Show(autorun & " deleted.", "File delete successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            ' The key is opened writable so that DeleteValue is allowed under HKLM.
            Dim rkRunApp As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            If rkRunApp.GetValue("Printers Spools") <> Nothing Then
                infectionFound = True
                rkRunApp.DeleteValue("Printers Spools")
                MessageBox.Show("Startup registry for spools.dll.vbs deleted", "Registry clear successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            rkRunApp.Close()

            ' The per-user Internet Explorer key is also opened writable, so the title value can
            ' be removed.
            Dim rkWinTitle As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main", True)
            If rkWinTitle.GetValue("Window Title") <> Nothing Then
                infectionFound = True
                rkWinTitle.DeleteValue("Window Title")
                MessageBox.Show("Internet Explorer title bar reset.", "Reset successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            rkWinTitle.Close()

            ' infectionFound is set by any step that found something; this message appears only
            ' when every check came up empty.
            If infectionFound = False Then
                MessageBox.Show("No signs of infection found.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' ErrorToString with no argument gives the current error's message, and any failure
            ' skips every remaining step.
            MessageBox.Show(ErrorToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Process.Start("explorer")
        End Try

    End Sub

    Private Sub btnCheckAndDelete_Click(sender As Object, e As EventArgs) Handles btnCheckAndDelete.Click
        Try
            ' With "E:\" selected this gives "E:\spools.dll.vbs".
            Dim spools As String = Me.lstDrives.Text & "spools.dll.vbs"
            If File.Exists(spools) Then
                File.SetAttributes(spools, FileAttributes.Normal)
                File.Delete(spools)
                MessageBox.Show(spools & " deleted.", "File delete successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' autorun.inf on the drive is only looked for after spools.dll.vbs was found
                ' there.
                Dim autorun As String = Me.lstDrives.Text & "autorun.inf"
                If File.Exists(autorun) Then
                    File.SetAttributes(autorun, FileAttributes.Normal)
                    File.Delete(autorun)
                    MessageBox.Show(autorun & " deleted.", "File delete successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("Worms not found.", "Worms not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ErrorToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub lblLinks_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLinks.LinkClicked
        ' This opens the link with the system's default handler.
        Process.Start("http://cleaner-notes.example/2009/02/12/spoolsdllvbs-cleaner-v11/")
    End Sub

End Class
