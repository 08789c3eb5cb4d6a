<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpoolsCleaner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClean = New System.Windows.Forms.Button
        Me.btnCheckAndDelete = New System.Windows.Forms.Button
        Me.lblDrive = New System.Windows.Forms.Label
        Me.lstDrives = New System.Windows.Forms.ComboBox
        Me.lblLinks = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'btnClean
        '
        Me.btnClean.Location = New System.Drawing.Point(37, 12)
        Me.btnClean.Name = "btnClean"
        Me.btnClean.Size = New System.Drawing.Size(270, 42)
        Me.btnClean.TabIndex = 0
        Me.btnClean.Text = "Clean Now"
        Me.btnClean.UseVisualStyleBackColor = True
        '
        'btnCheckAndDelete
        '
        Me.btnCheckAndDelete.Location = New System.Drawing.Point(203, 77)
        Me.btnCheckAndDelete.Name = "btnCheckAndDelete"
        Me.btnCheckAndDelete.Size = New System.Drawing.Size(104, 21)
        Me.btnCheckAndDelete.TabIndex = 1
        Me.btnCheckAndDelete.Text = "Check && Delete"
        Me.btnCheckAndDelete.UseVisualStyleBackColor = True
        '
        'lblDrive
        '
        Me.lblDrive.AutoSize = True
        Me.lblDrive.Location = New System.Drawing.Point(34, 81)
        Me.lblDrive.Name = "lblDrive"
        Me.lblDrive.Size = New System.Drawing.Size(35, 13)
        Me.lblDrive.TabIndex = 3
        Me.lblDrive.Text = "Drive:"
        '
        'lstDrives
        '
        Me.lstDrives.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstDrives.FormattingEnabled = True
        Me.lstDrives.Location = New System.Drawing.Point(75, 77)
        Me.lstDrives.Name = "lstDrives"
        Me.lstDrives.Size = New System.Drawing.Size(121, 21)
        Me.lstDrives.TabIndex = 4
        '
        'lblLinks
        '
        Me.lblLinks.AutoSize = True
        Me.lblLinks.Location = New System.Drawing.Point(227, 116)
        Me.lblLinks.Name = "lblLinks"
        Me.lblLinks.Size = New System.Drawing.Size(112, 13)
        Me.lblLinks.TabIndex = 5
        Me.lblLinks.TabStop = True
        Me.lblLinks.Text = "Website for instruction"
        '
        'frmSpoolsCleaner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 138)
        Me.Controls.Add(Me.lblLinks)
        Me.Controls.Add(Me.lstDrives)
        Me.Controls.Add(Me.lblDrive)
        Me.Controls.Add(Me.btnCheckAndDelete)
        Me.Controls.Add(Me.btnClean)
        Me.Name = "frmSpoolsCleaner"
        Me.Text = "Spools.dll.vbs Cleaner V1.1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClean As System.Windows.Forms.Button
    Friend WithEvents btnCheckAndDelete As System.Windows.Forms.Button
    Friend WithEvents lblDrive As System.Windows.Forms.Label
    Friend WithEvents lstDrives As System.Windows.Forms.ComboBox
    Friend WithEvents lblLinks As System.Windows.Forms.LinkLabel

End Class
