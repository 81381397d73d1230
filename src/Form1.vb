' Lets the user pick a base folder and then search every folder beneath it whose name contains a
' typed term, listing each hit as a clickable label with an icon in Panel2. A search starts from
' Enter in TextBox1 or from the Ctrl+D combination set on HK. search clears the old rows and
' dir_list, fills dir_list by walking the tree on a worker task, then rebuilds the rows from it.
' Most handlers send errors through On Error to showerror, whose Cancel button ends the program.
Imports System.IO
Public Class Form1
    Public WithEvents HK As New Hotkey()
    Dim ScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
    Dim ScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
    ''' <summary>
    ''' Centers the form on the primary screen, e.g. 1920 wide and a form width of 300 gives 960 -
    ''' 150 = 810.
    ''' </summary>
    Dim LocX As Integer = ScreenWidth / 2 - Me.Width / 2
    Dim Locy As Integer = ScreenHeight / 2 - Me.Height / 2
    ''' <summary>
    ''' Shared result list: search clears it, GetDirs fills it on the worker task, and
    ''' Designeinträge reads it back on the UI thread.
    ''' </summary>
    Dim dir_list As New List(Of String)
    'Setzt Grund X und Y Position für die Label und Pictureboxen sowie Textbox
    Dim xText As Integer = 32
    Dim yText As Integer = 15
    Dim xBild As Integer = 12
    Dim YBild As Integer = 15
    'Addwert damit pro eintrag der neue neben den vorherigen sitzt
    Private Const Addwert As Integer = 25

    ''' <summary>
    ''' One ToolTip serves every result picture; settooltip only changes the text it holds for a
    ''' given picture.
    ''' </summary>
    Dim tt As New ToolTip()
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = New Point(LocX, Locy)


    End Sub

    ''' <summary>
    ''' Asks for a folder only while the setting is empty; in VB an empty string also compares equal
    ''' to Nothing, and a cancelled dialog leaves the setting empty.
    ''' </summary>
    Public Sub Setfolder()
        On Error GoTo Fehler
        If My.Settings.Folder = Nothing Then
            Dim Form As New FolderBrowserDialog
            Form.Description = "Suche einen Ordner in dem die Suche durchgeführt werden soll!"

            If Form.ShowDialog = DialogResult.OK Then
                My.Settings.Folder = Form.SelectedPath
            End If
        End If
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub
    Public Sub Makehotkeys()
        On Error GoTo Fehler
        ' Ctrl+D, the combination shown in the window title after a search.
        HK.Value = Keys.Control Or Keys.D
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub
    ''' <summary>
    ''' Depth-first walk in which a folder is added before its subfolders, and a match does not stop
    ''' the descent. An error, such as a folder that cannot be read, jumps to Fehler and ends this
    ''' call, so the caller carries on with its next folder.
    ''' </summary>
    Private Sub GetDirs(oDir As DirectoryInfo, suche As String)
        On Error GoTo Fehler
        For Each Ordner In oDir.GetDirectories
            If prüfeübereinstimmung(Ordner.Name, suche) = True Then
                dir_list.Add(Ordner.FullName)
            End If
            GetDirs(Ordner, suche)
        Next
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    Public Function prüfeübereinstimmung(input As String, suche As String) As Boolean
        ' Like would treat ?, # and [ in the term as pattern characters, so each is put in brackets
        ' to match itself. An empty term gives "**", which matches every folder.
        suche = suche.Replace("[", "[[]").Replace("?", "[?]").Replace("#", "[#]")
        ' Case is ignored because both sides are lowercased, e.g. input "Projekte" and term "JEK"
        ' give "projekte" Like "*jek*", which is True.
        If input.ToLower Like "*" + suche.ToLower + "*" Or input.ToLower Like suche.ToLower + "*" Or input.ToLower Like "*" + suche.ToLower Then Return True Else Return False
    End Function

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        On Error GoTo Fehler
        If e.KeyCode = Keys.Enter Then
            search(Me.TextBox1.Text)
        End If
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    ''' <summary>
    ''' Builds one row per path. Row x sits at y = 15 + x * 25, so row 2 puts the label at (32, 65)
    ''' and the picture at (12, 65).
    ''' </summary>
    Public Sub Designeinträge(items As List(Of String))
        On Error GoTo Fehler
        For x = 0 To items.Count - 1
            ' Declared inside the loop body, so each lambda captures its own row number rather
            ' than one shared value.
            Dim Index As Integer = x
            Dim Lbl As New Label
            Lbl.Location = New Point(xText, yText + x * Addwert)
            ' The "Eintrag" and "Bild" name prefixes are what clearen searches for later.
            Lbl.Name = "Eintrag" & x
            Lbl.Size = New System.Drawing.Size(160, 20)
            Lbl.TabIndex = 0
            Lbl.Cursor = Cursors.Hand
            Lbl.Text = Path.GetFileName(items(x))
            Lbl.Font = Me.Label1.Font
            Controls.Add(Lbl) 'Fügt Label hinzu
            ' Setting Parent moves the label from the form into Panel2, where clearen looks for
            ' it.
            Lbl.Parent = Panel2
            AddHandler Lbl.Click, Sub(sender, e)
                                      Me.Folderöffnen(items(Index))
                                  End Sub
            Dim Bild As New PictureBox
            Bild.Location = New Point(xBild, YBild + x * Addwert)
            Bild.Name = "Bild" & x
            Bild.Size = New System.Drawing.Size(20, 20)
            Bild.TabIndex = 0
            Bild.Image = My.Resources.Info_52px
            Bild.SizeMode = PictureBoxSizeMode.StretchImage
            Bild.BackColor = Color.Transparent
            Controls.Add(Bild) 'Fügt Bild hinzu
            Bild.Parent = Panel2
            ' Hovering the label fills in the tooltip of the picture beside it, so the path text
            ' is built only when a row is pointed at.
            AddHandler Lbl.MouseEnter, Sub(sender, e)
                                           Me.settooltip(items(Index), Bild)
                                       End Sub
        Next

        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    Public Sub Folderöffnen(Pfad As String)
        On Error GoTo Fehler
        ' Starting a folder path through the shell opens it in the file browser.
        Process.Start(Pfad)
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    Public Sub settooltip(Pfad As String, bezug As PictureBox)
        On Error GoTo Fehler
        tt.SetToolTip(bezug, Getstructur(Pfad))
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    ''' <summary>
    ''' Splits on backslashes and puts one part per line under a heading, e.g. "C:\Daten\Foto" gives
    ''' "Struktur von Foto", a blank line, then "C:", "Daten" and "Foto".
    ''' </summary>
    Public Function Getstructur(Pfad As String) As String
        On Error GoTo Fehler
        Dim stucktur() As String = Pfad.Split("\")
        Dim strin As String = "Struktur von " + Path.GetFileName(Pfad) + vbNewLine + vbNewLine
        For Each Teil In stucktur
            strin = strin + Teil + vbNewLine
        Next
        Return strin
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Function

    ''' <summary>
    ''' Looks up each row's picture and label by the names Designeinträge gave them. Each removal
    ''' has its own Try, so a failure on one control does not stop the others.
    ''' </summary>
    Public Sub clearen()

        For x = 0 To Panel2.Controls.Count - 1
            Dim pictures() As Control
            Try
                pictures = Panel2.Controls.Find("Bild" & x, True)
                If pictures.Length > 0 Then
                    If TypeOf pictures(0) Is PictureBox Then
                        Dim picture As PictureBox = pictures(0)
                        Panel2.Controls.Remove(picture)
                        picture.Image.Dispose()
                        picture.Dispose()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                Dim labels() As Control
                labels = Panel2.Controls.Find("Eintrag" & x, True)
                If labels.Length > 0 Then
                    If TypeOf labels(0) Is Label Then
                        Dim Lbl As Label = labels(0)
                        Panel2.Controls.Remove(Lbl)
                        Lbl.Dispose()
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        On Error GoTo Fehler
        ' The base folder is asked for before the hotkey is set, so a search has a folder to start
        ' from.
        Me.Setfolder()
        Me.Makehotkeys()

        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    Public Sub showerror(Beschreibung As String, Zeile As String, dlle As String, Nummer As Integer, Source As String, Exeption As String, help As String)

        Dim strin As String = "Beim ausführen der Aktion ist ein Fehler im Programm aufgetreten!" + vbNewLine + vbNewLine
        strin = strin + "Fehler Beschreibung: " + Beschreibung + vbNewLine + vbNewLine
        strin = strin + "Exakte Fehlerdatails:_" + vbNewLine + "Fehler aufgetreten in: " + Source + vbNewLine + "Fehler in Laufzeile: " + Zeile + vbNewLine + "Fehler aus dll: " + dlle + vbNewLine + "Fehler Nummer: " + CStr(Nummer) + vbNewLine + "Auslöser: " + Exeption
        strin = strin + vbNewLine + vbNewLine + "Windows Hilfe hierzu: " + help + vbNewLine + vbNewLine + "Ich entschuldige mich für alle unanehmlichkeiten!"

        ' OK returns to the handler that called this, which then leaves its sub; Cancel ends the
        ' whole program.
        If MsgBox(strin, MsgBoxStyle.OkCancel, "Fehler im Programm") = MsgBoxResult.Cancel Then End

    End Sub
    Private Sub GrundordnerSetzenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrundordnerSetzenToolStripMenuItem.Click
        ' Clearing the setting first forces Setfolder to show the dialog again.
        My.Settings.Folder = Nothing
        Setfolder()
    End Sub

    Public Sub HK_Pressed() Handles HK.Pressed
        On Error GoTo Fehler
        Debug.Print("Hotkey pressed")
        ' Brings the form to the front before the input box opens at the form's centered position.
        Activate()
        Dim Eingabe As String = InputBox("Nach welchem Ordner suchst du?", "Suche", "", LocX, Locy)
        ' Cancel also returns an empty string, so both an empty entry and a cancelled box skip the
        ' search.
        If Eingabe <> "" Then
            TextBox1.Text = Eingabe
            search(Eingabe)
        End If
        Exit Sub
Fehler:
        showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
    End Sub

    ''' <summary>
    ''' Async Sub, so callers return at the first Await while the search goes on. The form stays
    ''' disabled until the rows are rebuilt.
    ''' </summary>
    Public Async Sub search(input As String)
        TextBox1.Text = TextBox1.Text.ToLower
        Enabled = False
        Text = "FolderBrowser - Suche... Bitte Warten"
        clearen()
        ' Both the old rows and the old hits are cleared before the walk, so results never mix
        ' with a previous search.
        dir_list.Clear()
        Try
            ' The recursive walk runs on a worker task to keep the window responsive; the code
            ' after Await resumes on the UI thread.
            Await Task.Run(Sub() GetDirs(New DirectoryInfo(My.Settings.Folder), input))
        Catch
            ' Reached, for example, when the folder setting is empty and DirectoryInfo rejects the
            ' path; the rows are still built from whatever dir_list holds.
            showerror(Err.Description, Err.Erl, Err.LastDllError, Err.Number, Err.Source, Err.GetException.ToString, Err.HelpFile)
        End Try
        Invoke(Sub() Designeinträge(dir_list))
        Enabled = True
        Text = "FolderBrowser - Suche STRG + D"
    End Sub


End Class
