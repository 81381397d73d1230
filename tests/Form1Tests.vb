' Runs Form1 and Hotkey in real windows: needs a display (xvfb-run) and stubs/libuser32.so.
Public Class Form1Tests
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(10)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ' Searches as Enter in the text box does and returns the listed names; each row has its icon.
    Private Shared Function Search(form As Form1, term As String) As String()
        form.TextBox1.Text = term
        form.search(term)
        WaitFor(Function() form.Enabled)
        Dim rows = form.Panel2.Controls.OfType(Of Label).Where(Function(row) row.Name.StartsWith("Eintrag"))
        Dim icons = form.Panel2.Controls.OfType(Of PictureBox).Where(Function(icon) icon.Name.StartsWith("Bild") AndAlso icon.Image IsNot Nothing)
        Assert.Equal(rows.Count, icons.Count)
        Return rows.Select(Function(row) row.Text).OrderBy(Function(name) name, StringComparer.OrdinalIgnoreCase).ToArray()
    End Function

    <Fact>
    Public Sub SearchListsMatchingFoldersAtAnyDepthAndReplacesEarlierRows()
        Dim root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For Each folder In {"Alpha", "Beta/alphabet", "Beta/ALPHA.v2", "Gamma/Deep/AlPhA_deep"}
            Directory.CreateDirectory(Path.Combine(root, folder))
        Next
        Global.FolderBrowser.My.Settings.Folder = root
        ' As in the running program, awaits come back to the UI thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim form As New Form1
        Try
            form.Show()
            ' Rows are removed on the UI thread, which owns Panel2.
            Dim removedOnOtherThread = False
            AddHandler form.Panel2.ControlRemoved, Sub() removedOnOtherThread = removedOnOtherThread Or form.InvokeRequired
            WaitFor(Function() form.HK.Value <> Keys.None)
            Assert.Equal({"Alpha", "ALPHA.v2", "alphabet", "AlPhA_deep"}, Search(form, "ALPHA"))
            Assert.Equal({"Gamma"}, Search(form, "gamma"))
            Assert.Empty(Search(form, "nothing"))
            Assert.False(removedOnOtherThread)

            ' With no base folder (its dialog was cancelled) a search shows the error dialog, and OK
            ' gives the form back.
            Global.FolderBrowser.My.Settings.Folder = ""
            Dim errorShown = False
            Dim answerOk As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler answerOk.Tick, Sub()
                                          For Each dialog In Application.OpenForms.OfType(Of Form).Where(Function(open) open.Text = "Fehler im Programm").ToArray()
                                              errorShown = True
                                              dialog.Controls.OfType(Of Button).First(Function(button) button.Text = "OK").PerformClick()
                                          Next
                                      End Sub
            Assert.Empty(Search(form, "alpha"))
            answerOk.Dispose()
            Assert.True(errorShown)
            Assert.Equal("FolderBrowser - Suche STRG + D", form.Text)
        Finally
            ' Its Ctrl+D would otherwise open the InputBox in the hotkey test.
            form.HK = Nothing
            form.Close()
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub TooltipListsEachPartOfAWindowsPath()
        Using form As New Form1
            Dim tip = form.Getstructur("C:\Daten\Bilder")
            Assert.StartsWith("Struktur von ", tip)
            Assert.EndsWith(vbNewLine & vbNewLine & "C:" & vbNewLine & "Daten" & vbNewLine & "Bilder" & vbNewLine, tip)
        End Using
    End Sub

    <Fact>
    Public Sub HotkeyRaisesPressedWhenItsKeysArePressed()
        Dim hotkey As New Hotkey()
        Dim pressed = False
        AddHandler hotkey.Pressed, Sub() pressed = True
        hotkey.Value = Keys.Control Or Keys.D
        Process.Start(New ProcessStartInfo("xdotool", "key ctrl+d") With {.UseShellExecute = False}).WaitForExit()
        WaitFor(Function() pressed)
        Assert.True(pressed)
    End Sub
End Class
