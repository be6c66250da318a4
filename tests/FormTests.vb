' Runs each job through a shown frmMain, answering its real file dialog and message boxes.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    ''' <summary>
    ''' Each test runs on a fresh instance under xUnit, so each test gets its own randomly named
    ''' folder under the temp path and old outputs never carry over between tests.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ' Once a form other than main shows, hands it to answer.
    Private Shared Sub OnNextForm(main As Form, answer As Action(Of Form))
        ' The handler is armed before the click because PerformClick blocks until the modal form
        ' closes; Tick still fires from the modal form's message loop, polling every 100 ms.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim shown = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot main AndAlso f.Visible)
                               If shown Is Nothing Then Exit Sub
                               ' Disposing first stops further ticks, so answer gets the shown
                               ' form only once.
                               t.Dispose()
                               answer(shown)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Searches depth-first through nested containers and returns the first button whose text
    ''' matches once mnemonic ampersands are removed, so "&amp;Open" matches "Open"; returns Nothing
    ''' if none matches.
    ''' </summary>
    Private Shared Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return c
            Dim found = FindButton(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ' Clicks Select Input File and opens file through the dialog.
    Private Shared Sub SelectFile(main As Form, file As String)
        OnNextForm(main, Sub(d)
                             ' The path is typed into whichever control holds focus in the dialog.
                             d.ActiveControl.Text = file
                             FindButton(d, "Open").PerformClick()
                         End Sub)
        FindButton(main, "Select Input File").PerformClick()
    End Sub

    ' Clicks Fix and returns the caption of the message box it shows.
    Private Shared Function Fix(main As Form) As String
        ' Filled in by the closure while Fix's modal box is open; stays Nothing if no other form
        ' appeared.
        Dim caption As String = Nothing
        OnNextForm(main, Sub(m)
                             caption = m.Text
                             m.Close()
                         End Sub)
        FindButton(main, "Fix").PerformClick()
        Return caption
    End Function

    Private Function MakeFile(name As String, bytes As Byte()) As String
        Dim made = Path.Combine(dir, name)
        File.WriteAllBytes(made, bytes)
        Return made
    End Function

    <Fact>
    Public Sub SelectShowsOutputNameAndEnablesFix()
        Using main As New CSM_3DV_Fix.frmMain
            main.Show()
            Assert.False(main.Controls("btnFix").Enabled)
            SelectFile(main, MakeFile("scene.csm", New Byte(29) {}))
            ' The expected output sits beside the input with "_FIX" added to the stem, so
            ' scene.csm becomes scene_FIX.csm.
            Assert.Equal(Path.Combine(dir, "scene_FIX.csm"), main.Controls("txtOutput").Text)
            Assert.True(main.Controls("btnFix").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FixZeroesLastTwentyBytesOverOldOutput()
        Dim input = Enumerable.Range(1, 100).Select(Function(i) CByte(i)).ToArray()
        ' A 200-byte old output, twice the input's size, shows the result replaces it fully rather
        ' than overwriting only its start.
        Dim output = MakeFile("scene_FIX.csm", New Byte(199) {})
        Using main As New CSM_3DV_Fix.frmMain
            main.Show()
            SelectFile(main, MakeFile("scene.csm", input))
            Assert.Equal("Fix Complete", Fix(main))
        End Using
        Dim written = File.ReadAllBytes(output)
        ' Input bytes 1 to 100: bytes 1 to 80 are kept and the last 20 become zero, for exactly
        ' 100 bytes.
        Assert.Equal(input.Take(80).Concat(New Byte(19) {}), written)
    End Sub

    <Fact>
    Public Sub FixOfFileUnderTwentyBytesShowsErrorAndWritesNothing()
        Using main As New CSM_3DV_Fix.frmMain
            main.Show()
            ' New Byte(18) holds 19 bytes, one under twenty.
            SelectFile(main, MakeFile("small.csm", New Byte(18) {}))
            Dim caption = Fix(main)
            Assert.NotNull(caption)
            Assert.NotEqual("Fix Complete", caption)
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "small_FIX.csm")))
    End Sub

    <Fact>
    Public Sub FixOnFullDiskShowsErrorAndReleasesOutput()
        ' The output links to /dev/full, where each write fails as on a full disk.
        Process.Start("ln", "-s /dev/full " & Path.Combine(dir, "big_FIX.csm")).WaitForExit()
        Using main As New CSM_3DV_Fix.frmMain
            main.Show()
            SelectFile(main, MakeFile("big.csm", New Byte(9999) {}))
            Assert.NotEqual("Fix Complete", Fix(main))
        End Using
        ' Lists this process's open descriptors; a handle the form still held on the output would
        ' show the symlink target /dev/full.
        Dim ls = Process.Start(New ProcessStartInfo("ls", "-l /proc/" & Process.GetCurrentProcess().Id & "/fd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.DoesNotContain("/dev/full", ls.StandardOutput.ReadToEnd())
    End Sub
End Class
