''' <summary>
''' What the tests do as a user would: click a button and answer each message box that comes up.
''' </summary>
Friend Module Helpers

    ''' <summary>The project's root, four folders above tests/bin/Debug/net48.</summary>
    Friend ReadOnly Property Root As String
        Get
            Return Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", ".."))
        End Get
    End Property

    ''' <summary>
    ''' Clicks the button and closes each message box that the click shows; returns their captions in
    ''' the order they came. A timer started before the click keeps ticking while a box is up.
    ''' </summary>
    Friend Function ClickReadingBoxes(form As Form, button As Button) As List(Of String)
        Dim captions As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms
                                           If box IsNot form Then
                                               captions.Add(box.Text)
                                               box.Close()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            button.PerformClick()
        End Using
        Return captions
    End Function

    Friend Sub MakeReadOnlyFile(name As String)
        File.WriteAllText(name, "worm")
        File.SetAttributes(name, FileAttributes.ReadOnly)
    End Sub

    Friend Sub DeleteIfThere(name As String)
        If File.Exists(name) Then
            File.SetAttributes(name, FileAttributes.Normal)
            File.Delete(name)
        End If
    End Sub
End Module
