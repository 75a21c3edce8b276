' Backs up a list of source folders kept in the grid dgvDir, where each row holds a selection
' check (column 0), a source folder (1), a target (2), the time of the last successful copy (3)
' and a status image (4). Ini_Einlesen fills the grid from the Shutdown section of the settings
' file during load, and frmBackup_Closed writes the grid back together with the window geometry
' and options. pbOk_Click runs BevorBackup_Check, then copies every selected row through the
' recursive Backup_Execute, logs to BackupProt.txt and stamps column 3 when no copy error was
' flagged. pbChangeCheck_Click instead uses SubDirsCheck and bChangedFileDetected to tick only the
' rows that hold files newer than their stamp. The flags bError and bCancel carry failures and the
' cancel request between these methods.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Public Class frmBackup

    ''' <summary>
    ''' Ends in a backslash, so ShutDown can append the program name directly.
    ''' </summary>
    Dim sSystemDirectory As String = Environment.SystemDirectory & "\"
    ''' <summary>
    ''' Folder that the source dialog opens at; it is read at load and stored under
    ''' SelectedPathQuelle by Dirs_Change.
    ''' </summary>
    Dim sSelectedPathQuelle As String = ""

    ''' <summary>
    ''' Parallel arrays indexed 0 to nAnzDirs; Ini_Einlesen fills them and then copies them row by
    ''' row into dgvDir.
    ''' </summary>
    Dim bDirSelected() As Boolean
    Dim sSourceDir() As String
    Dim sTargetDir() As String
    Dim sLastCopy() As String
    ''' <summary>
    ''' While Ini_Einlesen reads, this holds the highest index (count minus 1); while
    ''' frmBackup_Closed writes, it holds the row count.
    ''' </summary>
    Dim nAnzDirs As Integer
    ''' <summary>
    ''' Stays True until the load ends, so the Rows.Add calls of Ini_Einlesen do not trigger the
    ''' source checks in dgvDir_CellValueChanged.
    ''' </summary>
    Dim bLoadForm As Boolean = True
    ''' <summary>
    ''' SubDirsCheck sets this when it finds a newer file; pbChangeCheck_Click reads it for each row
    ''' and resets it.
    ''' </summary>
    Dim bNeuereDateiGefunden As Boolean = False
    Private Sub frmBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Backup Version 1.6 vom 23.04.2023"
        ' An empty menu replaces the text box's default right-click menu, which leaves the right
        ' click to dfZielLaufwerk_MouseUp.
        dfZielLaufwerk.ContextMenu = New ContextMenu()
        Ini_Einlesen()
        ' Ini_Einlesen sets bError after showing its message when an entry is missing; End then
        ' stops the program before the form is shown.
        If bError Then End
        ToolStripStatusLabel1.Text = "Quellordner neu eintragen oder ändern mit rechtem Mausklick; Doppelklick zeigt seinen Inhalt"

        pbCancel.Enabled = False

        ' From here on, edits in the source column go through the checks in
        ' dgvDir_CellValueChanged.
        bLoadForm = False

    End Sub

    Private Sub frmBackup_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Dim sSource As String = ""
        Dim sTarget As String = ""
        If obSaveAlle.Checked = True Then
            WritePrivateProfileString("Shutdown", "SaveAlle", "True", sCurrentDirectory & sIniDatei)
        Else
            WritePrivateProfileString("Shutdown", "SaveAlle", "False", sCurrentDirectory & sIniDatei)
        End If
        WritePrivateProfileString("Shutdown", "StandardLW", dfZielLaufwerk.Text, sCurrentDirectory & sIniDatei)


        WritePrivateProfileString("Shutdown", "frmBreite", Me.Width.ToString, sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Shutdown", "frmHoehe", Me.Height.ToString, sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Shutdown", "frmLocationX", Me.Location.X.ToString, sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Shutdown", "frmLocationY", Me.Location.Y.ToString, sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Shutdown", "SplitterDistance", CStr(Me.SplitContainer1.SplitterDistance), sCurrentDirectory & sIniDatei)

        ' Only rows with both a source and a target are written, numbered from 0 without gaps;
        ' AnzDirs gets their count.
        nAnzDirs = 0
        For i As Integer = 0 To dgvDir.RowCount - 1
            ' Example: rows 0 and 2 are filled and row 1 has no target, so row 0 is written as
            ' entry 0 and row 2 as entry 1. The uncommitted new row has no values and is skipped
            ' too.
            If Not (dgvDir(1, i).Value Is Nothing) And Not (dgvDir(2, i).Value Is Nothing) Then

                ' A check cell that was never set holds Nothing, which CBool turns into False.
                WritePrivateProfileString("Shutdown", "DirSelected" & nAnzDirs, CBool(dgvDir(0, i).Value).ToString, sCurrentDirectory & sIniDatei)

                sSource = Trim(dgvDir(1, i).Value.ToString)
                WritePrivateProfileString("Shutdown", "SourceDir" & nAnzDirs, sSource, sCurrentDirectory & sIniDatei)

                sTarget = Trim(dgvDir(2, i).Value.ToString)
                WritePrivateProfileString("Shutdown", "TargetDir" & nAnzDirs, sTarget, sCurrentDirectory & sIniDatei)

                ' An empty string is written for a missing stamp, so ToString does not fail and
                ' the next load shows the row as never copied.
                If dgvDir(3, i).Value Is Nothing Then dgvDir(3, i).Value = ""
                WritePrivateProfileString("Shutdown", "LastCopy" & nAnzDirs, dgvDir(3, i).Value.ToString, sCurrentDirectory & sIniDatei)

                nAnzDirs += 1
            End If

        Next i

        ' AnzDirs is written last. Ini_Einlesen reads only entries 0 to AnzDirs - 1, so higher
        ' entries left over from a longer list are ignored.
        WritePrivateProfileString("Shutdown", "AnzDirs", nAnzDirs.ToString, sCurrentDirectory & sIniDatei)

    End Sub

    Private Sub frmBackup_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Keeps the status text 40 pixels narrower than the form whenever the form is resized.
        ToolStripStatusLabel1.Size = New Size(Me.Width - 40, 17)
    End Sub

    ''' <summary>
    ''' Loads the saved folder list, the options and the window geometry. Any missing row entry
    ''' aborts the whole read with a message and sets bError for frmBackup_Load.
    ''' </summary>
    Private Sub Ini_Einlesen()
        Dim nFrmBreite As Integer
        Dim nFrmHoehe As Integer
        Dim nFrmLocationX As Integer
        Dim nFrmLocationY As Integer
        Dim nSplitterDistance As Integer
        Dim sWert As String = ""
        Dim sEintrag As String = ""
        Dim cSection As String = "Shutdown"
        bError = False

        ' Creates an empty settings file on first start, so the reads below find a file to read
        ' from.
        If My.Computer.FileSystem.FileExists(sCurrentDirectory & sIniDatei) = False Then
            Dim fs As FileStream
            fs = File.Create(sCurrentDirectory & sIniDatei)
            fs.Close()
        End If

        ' The returned text is used as the condition, so the stored "True" or "False" selects
        ' which of the two option buttons is checked.
        If oProfileString_Get(cSection, "SaveAlle", "True", sWert, sCurrentDirectory, sIniDatei) Then
            obSaveAlle.Checked = True
            obSaveOnlyChanged.Checked = False
        Else
            obSaveAlle.Checked = False
            obSaveOnlyChanged.Checked = True
        End If

        dfZielLaufwerk.Text = oProfileString_Get(cSection, "StandardLW", "", sWert, sCurrentDirectory, sIniDatei)

        sEintrag = "SelectedPathQuelle"
        oProfileString_Get(cSection, sEintrag, "", sSelectedPathQuelle, sCurrentDirectory, sIniDatei)
        If bError Then Exit Sub
        sEintrag = "AnzDirs"
        oProfileString_Get(cSection, sEintrag, "0", sWert, sCurrentDirectory, sIniDatei)
        If bError Then Exit Sub
        ' Example: AnzDirs "3" gives nAnzDirs 2 and arrays indexed 0 to 2. With "0", nAnzDirs
        ' becomes -1, the arrays are empty and both loops are skipped.
        nAnzDirs = CInt(sWert) - 1
        ReDim sSourceDir(nAnzDirs)
        ReDim sTargetDir(nAnzDirs)
        ReDim bDirSelected(nAnzDirs)
        ReDim sLastCopy(nAnzDirs)
        For i As Integer = 0 To nAnzDirs
            sEintrag = "DirSelected" & i
            oProfileString_Get(cSection, sEintrag, "UNBEKANNT", sWert, sCurrentDirectory, sIniDatei)
            If bError Then Exit Sub
            ' A missing DirSelected, SourceDir or TargetDir aborts the read; a missing LastCopy
            ' only becomes empty, which means the folder was never copied.
            If sWert = "UNBEKANNT" Then GoTo EntryNotFound
            bDirSelected(i) = CBool(sWert)

            sEintrag = "SourceDir" & i
            oProfileString_Get(cSection, sEintrag, "UNBEKANNT", sWert, sCurrentDirectory, sIniDatei)
            If bError Then Exit Sub
            If sWert = "UNBEKANNT" Then GoTo EntryNotFound
            sSourceDir(i) = Trim(sWert)

            sEintrag = "TargetDir" & i
            oProfileString_Get(cSection, sEintrag, "UNBEKANNT", sWert, sCurrentDirectory, sIniDatei)
            If bError Then Exit Sub
            If sWert = "UNBEKANNT" Then GoTo EntryNotFound
            sTargetDir(i) = Trim(sWert)

            sEintrag = "LastCopy" & i
            oProfileString_Get(cSection, sEintrag, "UNBEKANNT", sLastCopy(i), sCurrentDirectory, sIniDatei)
            If bError Then Exit Sub
            If sLastCopy(i) = "UNBEKANNT" Then sLastCopy(i) = ""
        Next

        ' Rows are added only after every entry has been read, so a read that stops partway leaves
        ' the grid empty.
        For i As Integer = 0 To nAnzDirs
            dgvDir.Rows.Add(bDirSelected(i), sSourceDir(i), sTargetDir(i), sLastCopy(i))
        Next i


        sEintrag = "frmBreite"
        ' Each geometry value is converted from the returned text; a width below 200 falls back to
        ' 950, and a height below 50 falls back to 600.
        nFrmBreite = CInt(oProfileString_Get(cSection, sEintrag, "950", sWert, sCurrentDirectory, sIniDatei))
        If nFrmBreite < 200 Then nFrmBreite = 950

        sEintrag = "frmHoehe"
        nFrmHoehe = CInt(oProfileString_Get(cSection, sEintrag, "600", sWert, sCurrentDirectory, sIniDatei))
        If nFrmHoehe < 50 Then nFrmHoehe = 600

        sEintrag = "frmLocationX"
        nFrmLocationX = CInt(oProfileString_Get(cSection, sEintrag, "30", sWert, sCurrentDirectory, sIniDatei))
        ' A stored -32000 for either coordinate is replaced by 30.
        If nFrmLocationX = -32000 Then nFrmLocationX = 30

        sEintrag = "frmLocationY"
        nFrmLocationY = CInt(oProfileString_Get(cSection, sEintrag, "30", sWert, sCurrentDirectory, sIniDatei))
        If nFrmLocationY = -32000 Then nFrmLocationY = 30

        sEintrag = "SplitterDistance"
        nSplitterDistance = CInt(oProfileString_Get(cSection, sEintrag, "333", sWert, sCurrentDirectory, sIniDatei))

        Me.Width = nFrmBreite
        Me.Height = nFrmHoehe
        Me.Location = New Point(nFrmLocationX, nFrmLocationY)
        ' The splitter distance is used as stored, with no range check.
        Me.SplitContainer1.SplitterDistance = nSplitterDistance

        Exit Sub
EntryNotFound:
        MsgBox("The entry " & vbCrLf & vbCrLf & sEintrag & vbCrLf & vbCrLf & _
         " was Not Found in " & sCurrentDirectory & sIniDatei, MsgBoxStyle.Critical, "Backup - Error reading Initializations File")
        ' frmBackup_Load reads this flag and ends the program.
        bError = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' A right click picks the target drive and start folder. The dialog opens at the stored
    ''' StandardLW, not at the text currently in the box.
    ''' </summary>
    Private Sub dfZielLaufwerk_MouseUp(sender As Object, e As MouseEventArgs) Handles dfZielLaufwerk.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim sWert As String = ""
            sWert = oProfileString_Get("Shutdown", "StandardLW", "", sWert, sCurrentDirectory, sIniDatei)

            FolderBrowserDialog1.SelectedPath = sWert
            FolderBrowserDialog1.Description = "Ziellaufwerk und Startordner ändern"
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                ' Mono puts its working directory before the drive and "/" after it ("/home/x/e:\/Sich");
                ' Windows gives "E:\Sich".
                dfZielLaufwerk.Text = FolderBrowserDialog1.SelectedPath.Substring(Math.Max(0, FolderBrowserDialog1.SelectedPath.IndexOf(":\") - 1)).Replace("\/", "\")
            End If
        End If
    End Sub

    Private Sub cbSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectAll.CheckedChanged
        For i As Integer = 0 To dgvDir.RowCount - 1
            ' Stores the CheckState itself, including in the new row; later CBool calls read
            ' Checked (1) as True and Unchecked (0) as False.
            dgvDir(0, i).Value = cbSelectAll.CheckState
        Next

        If cbSelectAll.Checked Then
            cbSelectAll.Text = "Keinen auswählen"
        Else
            cbSelectAll.Text = "Alle auswählen"
        End If
    End Sub

    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click
        ' Backup_Execute tests this flag before each file, and pbOk_Click tests it between
        ' subfolders; DoEvents lets the red status show while the copy loop still runs.
        bCancel = True
        ToolStripStatusLabel1.BackColor = Color.Red
        ToolStripStatusLabel1.Text = "Kopieren wird abgebrochen"
        Application.DoEvents()
    End Sub

    Private Sub pbCancel_KeyDown(sender As Object, e As KeyEventArgs) Handles pbCancel.KeyDown
        ' Mono's DoEvents hands Esc to the focused pbCancel, not to the form's CancelButton.
        If e.KeyCode = Keys.Escape Then pbCancel.PerformClick()
    End Sub

    Private Sub pbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExit.Click
        Me.Close()
    End Sub

    Private Sub pbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDelete.Click
        Dim nReply As Integer

        If dgvDir.CurrentCell Is Nothing Then
            Exit Sub
        End If

        ' The uncommitted new row cannot be removed, so it is refused before the confirmation.
        If dgvDir.CurrentRow.IsNewRow = True Then Exit Sub

        nReply = MsgBox("Die aktuelle Zeile wird unwiderruflich gelöscht!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backup - Löschen bestätigen")

        If nReply = vbCancel Then
            Exit Sub
        End If

        ' Removes the row of the current cell; the settings file changes only when the form
        ' closes.
        dgvDir.Rows.RemoveAt(dgvDir.CurrentCell.RowIndex)

    End Sub

    Private Sub pbDelete_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDelete.MouseUp
        Dim nReply As Integer

        If dgvDir.CurrentCell Is Nothing Then
            Exit Sub
        End If


        If dgvDir.CurrentRow.IsNewRow = True Then Exit Sub

        ' A left click also raises pbDelete_Click, so only the right button clears the whole list
        ' here.
        If e.Button = MouseButtons.Right Then
            nReply = MsgBox("Alle Einträge werden unwiderruflich gelöscht!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Backup - Löschen bestätigen")

            If nReply = vbCancel Then
                Exit Sub
            End If
            On Error Resume Next
            ' Rows are removed from the last to the first so the remaining indices stay valid.
            ' Removing the uncommitted new row fails, and On Error Resume Next passes over that
            ' failure.
            For t As Int16 = dgvDir.Rows.Count - 1 To 0 Step -1
                dgvDir.Rows.RemoveAt(t)
            Next
        End If


    End Sub


    ''' <summary>
    ''' Copies every selected row. During the run all other controls are locked, so the grid cannot
    ''' change while rows are read by index, and pbCancel stays the only active button.
    ''' </summary>
    Private Sub pbOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOk.Click
        ToolStripStatusLabel1.Text = "Kopieren wird durchgeführt"
        Me.Cursor = Cursors.WaitCursor
        dfProtokoll.Text = ""
        Application.DoEvents()

        pbExit.Enabled = False
        pbOk.Enabled = False
        pbChangeCheck.Enabled = False
        pbDelete.Enabled = False
        pbRowUp.Enabled = False
        pbRowDown.Enabled = False
        pbProt.Enabled = False
        pbHelp.Enabled = False
        obSaveAlle.Enabled = False
        obSaveOnlyChanged.Enabled = False
        cbSelectAll.Enabled = False
        cbShutDown.Enabled = False
        dfZielLaufwerk.Enabled = False
        dgvDir.Enabled = False

        pbCancel.Enabled = True
        ' Mono leaves the focus on the disabled pbOk, where Esc is lost; Windows moves it on.
        pbCancel.Focus()

        ' Any missing source or unready target flags bError, and then nothing is copied.
        BevorBackup_Check()
        If bError Then
            MsgBox("Sicherung kann nur mit gültigen Eingaben durchgeführt werden!", MsgBoxStyle.Exclamation, "Backup - Information")
            GoTo Ende
        End If

        Dim Writer As StreamWriter = Nothing
        Try

            Dim lastCopy As New Date
            Dim Source As String
            Dim Target As String
            Dim ObjectOk As Object = ImageList1.Images("ok.jpg")
            ' The path is relative, so the protocol goes to the working directory. It is the same
            ' file that pbProt_Click opens, and each run replaces it.
            Writer = New StreamWriter("BackupProt.txt")
            ToolStripStatusLabel1.BackColor = Color.LightGreen
            For x As Integer = 0 To dgvDir.RowCount - 1
                ' Only rows that are ticked and have both a source and a target are copied; CBool
                ' reads an unset check cell as False.
                If (CBool(dgvDir(0, x).Value) And (Not dgvDir(1, x).Value Is Nothing) And (Not dgvDir(2, x).Value Is Nothing)) Then
                    If (Not dgvDir(3, x).Value Is Nothing) AndAlso dgvDir(3, x).Value.ToString <> "" Then
                        ' Column 3 holds either a Date stamped after a copy or text from the
                        ' settings file; both go through the current culture's date format.
                        lastCopy = CDate(dgvDir(3, x).Value.ToString)
                    Else
                        ' "1/1/1900" reads as 1 January 1900 in day-first and month-first cultures
                        ' alike. It lies before any file time, so a never-copied row is copied in
                        ' full even in changed-only mode.
                        lastCopy = CDate("1/1/1900")
                    End If
                    Source = dgvDir(1, x).Value.ToString
                    Target = dgvDir(2, x).Value.ToString

                    ' Cleared for each row, so a cancel takes effect only while this row is being
                    ' copied, and a copy error in any of its folders keeps its last-copy date.
                    bCancel = False
                    bError = False
                    ' Moves the selection along with the row being copied, so the grid shows the
                    ' progress.
                    If x > 0 Then
                        dgvDir.Rows(x - 1).Selected = False
                    End If
                    dgvDir.Rows(x).Selected = True
                    dgvDir.CurrentCell = dgvDir(1, x)

                    Writer.WriteLine("Datensicherung vom: " & Now)

                    ' Copies the row's own files first, and through the recursion inside
                    ' Backup_Execute everything below them.
                    Backup_Execute(Source, Target, lastCopy, Writer)

                    ' The top-level subfolders are also walked here, so a cancel is noticed
                    ' between them and the protocol is closed before the run stops.
                    Dim SubDirs As String() = System.IO.Directory.GetDirectories(Source)
                    For Each subdir As String In SubDirs
                        If bCancel Then
                            Writer.Close()
                            Writer = Nothing
                            GoTo Ende
                        Else
                            Backup_Execute(subdir, Target, lastCopy, Writer)
                        End If
                    Next
                    ' A cancel in the row's own files or its last subfolder ends the run the same way.
                    If bCancel Then
                        Writer.Close()
                        Writer = Nothing
                        GoTo Ende
                    End If

                    ' bError still False means no folder of this row raised a copy error. Column 3
                    ' then gets the current time, which the next changed-only run and the change
                    ' check use as the cut-off.
                    If Not bError Then
                        dgvDir(3, x).Value = Now
                        dgvDir(4, x).Value = ObjectOk
                    End If
                End If
            Next

            Writer.Close()
            Writer = Nothing
            ' Reached only when all rows finished without a cancel or an exception.
            If cbShutDown.Checked Then ShutDown()

        Catch ex As Exception
            ' The protocol is closed here too, so its lines so far are written and the file is free.
            If Writer IsNot Nothing Then Writer.Close()
            MsgBox(ex.Message, MsgBoxStyle.Question, "Backup - Fehler")
        End Try
' Reached after success, cancel, a failed check or an exception; every control locked above is
' unlocked here.
Ende:

        pbExit.Enabled = True
        pbOk.Enabled = True
        pbChangeCheck.Enabled = True
        pbDelete.Enabled = True
        pbRowUp.Enabled = True
        pbRowDown.Enabled = True
        pbProt.Enabled = True
        pbHelp.Enabled = True
        obSaveAlle.Enabled = True
        obSaveOnlyChanged.Enabled = True
        cbSelectAll.Enabled = True
        cbShutDown.Enabled = True
        dfZielLaufwerk.Enabled = True
        dgvDir.Enabled = True

        pbCancel.Enabled = False
        Me.Cursor = Cursors.Default
        ToolStripStatusLabel1.BackColor = SystemColors.Control
        ToolStripStatusLabel1.Text = "Quellordner neu eintragen oder ändern mit rechtem Mausklick; Doppelklick zeigt seinen Inhalt"

    End Sub

    ''' <summary>
    ''' Ticks and marks with the warning image each selected row that has never been copied or that
    ''' holds a file written after its stamp. Unchanged rows are unticked and get the ok image, so a
    ''' following pbOk_Click copies only the changed rows.
    ''' </summary>
    Private Sub pbChangeCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbChangeCheck.Click

        Dim lastCopy As Date
        Dim Source As String
        Dim ObjectWarning As Image = ImageList1.Images("ausrufezeichen.jpg")
        Dim ObjectOk As Object = ImageList1.Images("ok.jpg")

        BevorBackup_Check()
        If bError Then
            MsgBox("Sicherung kann nur mit gültigen Eingaben durchgeführt werden!", MsgBoxStyle.Exclamation, "Backup - Information")
            Exit Sub
        End If

        Try
            Dim nModWert As Integer
            Dim nFarbe As Color
            For i = 0 To dgvDir.RowCount - 1
                ' Column 3 must be set as well; a row whose stamp is Nothing is left as it is.
                If CBool(dgvDir(0, i).Value) And (Not dgvDir(1, i).Value Is Nothing) And (Not dgvDir(2, i).Value Is Nothing) And (Not dgvDir(3, i).Value Is Nothing) Then
                    ' Even rows are painted White and odd rows WhiteSmoke, which also clears a red
                    ' mark left by an earlier check.
                    nModWert = i Mod 2
                    If nModWert = 0 Then
                        nFarbe = Color.White
                    Else
                        nFarbe = Color.WhiteSmoke
                    End If

                    ' An empty stamp means the folder was never copied, so the row is marked
                    ' without looking at its files.
                    If dgvDir(3, i).Value.ToString = "" Then
                        dgvDir.Rows(i).Cells(1).Style.BackColor = nFarbe
                        dgvDir(0, i).Value = True
                        dgvDir.Rows(i).Cells(4).Value = ObjectWarning
                    Else
                        lastCopy = CDate(dgvDir(3, i).Value.ToString)
                        Source = dgvDir(1, i).Value.ToString
                        ' An exception from the folder walk, such as an unreadable subfolder, ends
                        ' the loop in the Catch below, and the remaining rows keep their marks.
                        SubDirsCheck(Source, lastCopy, i)

                        ' The flag is reset after each find, so it never carries over to the next
                        ' row.
                        If bNeuereDateiGefunden Then
                            dgvDir.Rows(i).Cells(1).Style.BackColor = nFarbe
                            dgvDir(0, i).Value = True
                            dgvDir.Rows(i).Cells(4).Value = ObjectWarning
                            bNeuereDateiGefunden = False
                        Else
                            dgvDir.Rows(i).Cells(1).Style.BackColor = nFarbe
                            dgvDir(0, i).Value = False
                            dgvDir(4, i).Value = ObjectOk
                        End If
                    End If
                End If
            Next

            bNeuereDateiGefunden = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Question, "Backup - Fehler")
        End Try

    End Sub

    ''' <summary>
    ''' Searches depth-first and stops at the first newer file. A folder without subfolders has its
    ''' own files checked. A folder with subfolders searches its first subfolder, then checks its
    ''' own files, and returns as soon as either finds one.
    ''' </summary>
    Private Sub SubDirsCheck(ByVal sQuellOrdner As String, ByVal dtLastCopy As Date, ByVal i As Integer)
        Dim SubDirs As String() = System.IO.Directory.GetDirectories(sQuellOrdner)

        If SubDirs.Length = 0 Then
            If bChangedFileDetected(sQuellOrdner, dtLastCopy) Then
                bNeuereDateiGefunden = True
                Exit Sub
            End If
        End If
        For Each subdir As String In SubDirs
            SubDirsCheck(subdir, dtLastCopy, i)
            If bNeuereDateiGefunden Then Exit Sub
            If bChangedFileDetected(sQuellOrdner, dtLastCopy) Then
                bNeuereDateiGefunden = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares each file's last write time with the stamp. Any error while listing or reading
    ''' counts as a change after its message, so the row is marked for copying instead of being
    ''' passed over.
    ''' </summary>
    Private Function bChangedFileDetected(ByVal sDir As String, ByVal dtLastCopy As Date) As Boolean
        Dim LastWriteTime As New Date
        Try
            Dim OrigFiles As String() = System.IO.Directory.GetFiles(sDir)
            For Each Datei As String In OrigFiles
                LastWriteTime = Directory.GetLastWriteTime(Datei)
                ' Example: with a stamp of 10:00, a file written at 10:05 ends the search; an
                ' empty folder returns False.
                If LastWriteTime > dtLastCopy Then
                    ToolStripStatusLabel1.Text = "Neuere Datei gefunden: " & Datei
                    Application.DoEvents()
                    Return True
                End If
            Next Datei
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Question, "Backup - Fehler")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Swaps all five cell values with the row above, so the row moves while the grid keeps its row
    ''' objects.
    ''' </summary>
    Private Sub pbRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRowUp.Click
        Dim ReplacementRowValues As Object()
        Dim nCurrIndex As Integer = dgvDir.CurrentRow.Index

        ' The first row has no row above, and the uncommitted new row cannot be moved.
        If nCurrIndex <= 0 Then Exit Sub
        If dgvDir.CurrentRow.IsNewRow = True Then Exit Sub

        ReplacementRowValues = {dgvDir.Rows(nCurrIndex - 1).Cells(0).Value, dgvDir.Rows(nCurrIndex - 1).Cells(1).Value, dgvDir.Rows(nCurrIndex - 1).Cells(2).Value, dgvDir.Rows(nCurrIndex - 1).Cells(3).Value, dgvDir.Rows(nCurrIndex - 1).Cells(4).Value}
        dgvDir.Rows(nCurrIndex - 1).Cells(0).Value = dgvDir.Rows(nCurrIndex).Cells(0).Value
        ' Column 1 is written before columns 2 and 3. Its change handler rewrites those two
        ' columns, and the swap then writes the values that belong there.
        dgvDir.Rows(nCurrIndex - 1).Cells(1).Value = dgvDir.Rows(nCurrIndex).Cells(1).Value
        dgvDir.Rows(nCurrIndex - 1).Cells(2).Value = dgvDir.Rows(nCurrIndex).Cells(2).Value
        dgvDir.Rows(nCurrIndex - 1).Cells(3).Value = dgvDir.Rows(nCurrIndex).Cells(3).Value
        dgvDir.Rows(nCurrIndex - 1).Cells(4).Value = dgvDir.Rows(nCurrIndex).Cells(4).Value
        dgvDir.Rows(nCurrIndex).Cells(0).Value = ReplacementRowValues(0)
        dgvDir.Rows(nCurrIndex).Cells(1).Value = ReplacementRowValues(1)
        dgvDir.Rows(nCurrIndex).Cells(2).Value = ReplacementRowValues(2)
        dgvDir.Rows(nCurrIndex).Cells(3).Value = ReplacementRowValues(3)
        dgvDir.Rows(nCurrIndex).Cells(4).Value = ReplacementRowValues(4)

        ' Example: from row 2 the values move to row 1, and the current cell follows them to row
        ' 1.
        dgvDir.CurrentCell = dgvDir(dgvDir.CurrentCell.ColumnIndex, dgvDir.CurrentCell.RowIndex - 1)
        dgvDir.Rows(nCurrIndex - 1).Selected = True

    End Sub

    Private Sub pbRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRowDown.Click
        Dim ReplacementRowValues As Object()
        Dim nCurrIndex As Integer = dgvDir.CurrentRow.Index

        ' The last row, Rows.Count - 1, is treated as the new row and is never swapped. Example:
        ' with Count 4, row 1 swaps with row 2, but row 2 stays where it is.
        If nCurrIndex + 1 >= dgvDir.Rows.Count - 1 Then Exit Sub

        ReplacementRowValues = {dgvDir.Rows(nCurrIndex + 1).Cells(0).Value, dgvDir.Rows(nCurrIndex + 1).Cells(1).Value, dgvDir.Rows(nCurrIndex + 1).Cells(2).Value, dgvDir.Rows(nCurrIndex + 1).Cells(3).Value, dgvDir.Rows(nCurrIndex + 1).Cells(4).Value}
        dgvDir.Rows(nCurrIndex + 1).Cells(0).Value = dgvDir.Rows(nCurrIndex).Cells(0).Value
        dgvDir.Rows(nCurrIndex + 1).Cells(1).Value = dgvDir.Rows(nCurrIndex).Cells(1).Value
        dgvDir.Rows(nCurrIndex + 1).Cells(2).Value = dgvDir.Rows(nCurrIndex).Cells(2).Value
        dgvDir.Rows(nCurrIndex + 1).Cells(3).Value = dgvDir.Rows(nCurrIndex).Cells(3).Value
        dgvDir.Rows(nCurrIndex + 1).Cells(4).Value = dgvDir.Rows(nCurrIndex).Cells(4).Value
        dgvDir.Rows(nCurrIndex).Cells(0).Value = ReplacementRowValues(0)
        dgvDir.Rows(nCurrIndex).Cells(1).Value = ReplacementRowValues(1)
        dgvDir.Rows(nCurrIndex).Cells(2).Value = ReplacementRowValues(2)
        dgvDir.Rows(nCurrIndex).Cells(3).Value = ReplacementRowValues(3)
        dgvDir.Rows(nCurrIndex).Cells(4).Value = ReplacementRowValues(4)

        dgvDir.CurrentCell = dgvDir(dgvDir.CurrentCell.ColumnIndex, dgvDir.CurrentCell.RowIndex + 1)
        dgvDir.Rows(nCurrIndex + 1).Selected = True

    End Sub

    Private Sub dgvDir_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDir.CellDoubleClick
        Dim nColIndex As Integer = e.ColumnIndex
        Dim nRowIndex As Integer = e.RowIndex
        If nColIndex = 1 Or nColIndex = 2 Then
            If dgvDir(nColIndex, nRowIndex).Value Is Nothing Then
                Exit Sub
            End If
            ' Shares the double-clicked folder with frmFileList through sFileListDir, then shows
            ' that form modally.
            sFileListDir = dgvDir(nColIndex, nRowIndex).Value.ToString
            frmFileList.ShowDialog()
        End If
    End Sub

    Private Sub dgvDir_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDir.CellMouseUp
        Dim nColIndex As Integer = e.ColumnIndex
        Dim nRowIndex As Integer = e.RowIndex

        ToolStripStatusLabel1.Text = "Quellordner neu eintragen oder ändern mit rechtem Mausklick; Doppelklick zeigt seinen Inhalt"

        If e.Button = MouseButtons.Right Then
            ' Mono begins an edit of the current cell on a right mouse-down too; Windows begins none.
            If dgvDir.IsCurrentCellInEditMode And dgvDir.CurrentCellAddress = New Point(nColIndex, nRowIndex) Then dgvDir.CancelEdit()
            ' Only the source column opens the folder dialog, and only when the target drive text
            ' and the current source pass the format checks.
            If nColIndex = 1 Then
                If bDatenFeldZielLaufUndQuellOrdnerOk(nRowIndex) Then
                    Dirs_Change(nRowIndex)
                End If
            End If
        End If

    End Sub

    Private Sub dgvDir_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDir.CellValueChanged
        Dim nColIndex As Integer = e.ColumnIndex
        Dim nRowIndex As Integer = e.RowIndex
        Dim nModWert As Integer

        ' Ignores the Rows.Add calls made during loading and every column except the source.
        If bLoadForm Then Exit Sub
        If Not nColIndex = 1 Then Exit Sub
        ' Mono raises this while a typed row is still the new row, whose cells it reads as empty, and
        ' adds the row right after; the check then runs once the row is there.
        If dgvDir.Rows(nRowIndex).IsNewRow AndAlso dgvDir(1, nRowIndex).Value Is Nothing Then BeginInvoke(New MethodInvoker(Sub() If nRowIndex < dgvDir.NewRowIndex Then dgvDir_CellValueChanged(sender, e)))
        If dgvDir(1, nRowIndex).Value Is Nothing Then Exit Sub
        If Not bDatenFeldZielLaufUndQuellOrdnerOk(nRowIndex) Then Exit Sub
        nModWert = nRowIndex Mod 2

        ' A missing folder is marked red, and target and stamp are left unchanged.
        If Not bQuellOrderExists(dgvDir(1, nRowIndex).Value.ToString) Then
            MsgBox("Der Quellorder " & dgvDir(1, nRowIndex).Value.ToString & " ist nicht vorhanden!", MsgBoxStyle.Question, "Backup - Information")
            dgvDir(1, nRowIndex).Style.BackColor = Color.Red
        Else
            If nModWert = 0 Then
                dgvDir(1, nRowIndex).Style.BackColor = Color.White
            Else
                dgvDir(1, nRowIndex).Style.BackColor = Color.WhiteSmoke
            End If

            ' The target becomes the target drive text with a trailing backslash. Backup_Execute
            ' appends the source path without its drive to this text.
            If Not dfZielLaufwerk.Text.EndsWith("\") Then dfZielLaufwerk.Text = dfZielLaufwerk.Text & "\"
            dgvDir(2, nRowIndex).Value = dfZielLaufwerk.Text
            ' Clearing the stamp makes the next copy of this row a full one and makes the change
            ' check mark the row.
            dgvDir(3, nRowIndex).Value = ""
            If nModWert = 0 Then
                dgvDir(2, nRowIndex).Style.BackColor = Color.White
            Else
                dgvDir(2, nRowIndex).Style.BackColor = Color.WhiteSmoke
            End If
        End If
    End Sub

    Private Sub dgvDir_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvDir.UserAddedRow
        ' Mono raises this when the current cell moves into the new row, with e.Row that row itself.
        If dgvDir.CurrentCellAddress.Y = e.Row.Index Then Exit Sub
        Try
            ' If both the new row and the row two above it have no source, the row just above the
            ' new row is removed.
            If dgvDir(1, e.Row.Index).Value Is Nothing And dgvDir(1, e.Row.Index - 2).Value Is Nothing Then
                dgvDir.Rows.RemoveAt(e.Row.Index - 1)
            End If
        Catch ex As Exception
            dgvDir.Rows.RemoveAt(e.Row.Index - 1)
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the format of the texts, not whether the drive or folder exists. The first
    ''' failing check shows its message, paints its field red and returns False.
    ''' </summary>
    Private Function bDatenFeldZielLaufUndQuellOrdnerOk(ByVal nRowIndex As Integer) As Boolean
        dfZielLaufwerk.BackColor = Color.White
        If dfZielLaufwerk.Text = "" Then
            MsgBox("Das Datenfeld Ziellaufwerk muss einen Wert enthalten!", MsgBoxStyle.Exclamation, "Backup - Information")
            dfZielLaufwerk.BackColor = Color.Red
            bDatenFeldZielLaufUndQuellOrdnerOk = False
            Exit Function
        End If
        ' ":\" may stand anywhere in the text. Example: "E:\Sich" passes, while "\\srv\x" fails
        ' here.
        If InStr(dfZielLaufwerk.Text, ":\") = 0 Then
            MsgBox("Das Ziellaufwerk ist ungültig!", MsgBoxStyle.Exclamation, "Backup - Information")
            dfZielLaufwerk.BackColor = Color.Red
            bDatenFeldZielLaufUndQuellOrdnerOk = False
            Exit Function
        End If
        ' Example: "1:\x" contains ":\" but fails here, because its first character is not a
        ' letter.
        If Not bIstBuchstabe(dfZielLaufwerk.Text.Substring(0, 1)) Then
            MsgBox("Das erste Zeichen des Ziellaufwerks muss ein Buchstabe sein!", MsgBoxStyle.Exclamation, "Backup - Information")
            dfZielLaufwerk.BackColor = Color.Red
            bDatenFeldZielLaufUndQuellOrdnerOk = False
            Exit Function
        End If

        ' A row without a source is judged by the target drive text alone.
        If Not dgvDir(1, nRowIndex).Value Is Nothing Then
            dgvDir(1, nRowIndex).Style.BackColor = Color.White
            If InStr(dgvDir(1, nRowIndex).Value.ToString, ":\") = 0 Then
                MsgBox("Der Quellordner ist ungültig!", MsgBoxStyle.Exclamation, "Backup - Information")
                dgvDir(1, nRowIndex).Style.BackColor = Color.Red
                bDatenFeldZielLaufUndQuellOrdnerOk = False
                Exit Function
            End If
            If Not bIstBuchstabe(dgvDir(1, nRowIndex).Value.ToString.Substring(0, 1)) Then
                MsgBox("Das erste Zeichen des Quellordners muss ein Buchstabe sein!", MsgBoxStyle.Exclamation, "Backup - Information")
                dgvDir(1, nRowIndex).Style.BackColor = Color.Red
                bDatenFeldZielLaufUndQuellOrdnerOk = False
                Exit Function
            End If
        End If

        bDatenFeldZielLaufUndQuellOrdnerOk = True

    End Function

    ''' <summary>
    ''' Accepts only the letters a to z after lowering the case; "Ä", digits and an empty string
    ''' return False.
    ''' </summary>
    Private Function bIstBuchstabe(ByVal cZeichen As String) As Boolean
        Dim sBuchstabe As String = "abcdefghijklmnopqrstuvwxyz"
        For Each buchstabe As Char In sBuchstabe
            If buchstabe = cZeichen.ToLower Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Writes the chosen folder into the row. Setting column 1 raises dgvDir_CellValueChanged,
    ''' which fills in the target and clears the stamp. The last row of the grid is then copied into
    ''' a newly added row and reset to empty values.
    ''' </summary>
    Private Sub Dirs_Change(ByVal nRowIndex As Integer)
        ToolStripStatusLabel1.Text = "Quellordner neu eintragen oder ändern mit rechtem Mausklick; Doppelklick zeigt seinen Inhalt"

        FolderBrowserDialog1.SelectedPath = sSelectedPathQuelle
        FolderBrowserDialog1.Description = "Quellordner neu / ändern"
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ' The source always ends in "\". Mono puts its working directory before the drive and "/"
            ' after it ("/home/x/d:\/Daten"); Windows gives "D:\Daten".
            Dim sQuelle As String = FolderBrowserDialog1.SelectedPath.Substring(Math.Max(0, FolderBrowserDialog1.SelectedPath.IndexOf(":\") - 1)).Replace("\/", "\") & "\"
            dgvDir(1, nRowIndex).Value = sQuelle
            dgvDir(0, nRowIndex).Value = True
            ' The raw dialog path is kept, so the next dialog opens at the folder chosen last.
            sSelectedPathQuelle = FolderBrowserDialog1.SelectedPath
            If Not dfZielLaufwerk.Text.EndsWith("\") Then dfZielLaufwerk.Text = dfZielLaufwerk.Text & "\"
            dgvDir(2, nRowIndex).Value = dfZielLaufwerk.Text
            ' The start folder is saved at once; the rows themselves are saved only when the form
            ' closes.
            WritePrivateProfileString("Shutdown", "SelectedPathQuelle", sSelectedPathQuelle, sCurrentDirectory & sIniDatei)
            If dgvDir.Rows(dgvDir.RowCount - 1).Cells(3).Value Is Nothing Then
                dgvDir.Rows(dgvDir.RowCount - 1).Cells(3).Value = ""
            End If
            ' Captures the values of the grid's last row before a new row is added in front of it.
            Dim ReplacementRow As Object() = {dgvDir.Rows(dgvDir.RowCount - 1).Cells(0).Value, dgvDir.Rows(dgvDir.RowCount - 1).Cells(1).Value, dgvDir.Rows(dgvDir.RowCount - 1).Cells(2).Value, dgvDir.Rows(dgvDir.RowCount - 1).Cells(3).Value, dgvDir.Rows(dgvDir.RowCount - 1).Cells(4).Value}
            ' Mono reads the cells of the new row as empty; when it is the clicked row, they hold what was written above.
            If dgvDir.Rows(nRowIndex).IsNewRow Then ReplacementRow = {True, sQuelle, dfZielLaufwerk.Text, "", Nothing}
            Dim EmptyRow As Object() = {False, Nothing, Nothing, Nothing, Nothing}
            ' Rows.Add inserts the row ahead of the new row, so it becomes RowCount - 2, and the
            ' new row stays last.
            Me.dgvDir.Rows.Add(EmptyRow)

            ' The added row receives the captured values, and the last row is reset to the empty
            ' values.
            Me.dgvDir.Rows(dgvDir.RowCount - 2).SetValues(ReplacementRow)

            Me.dgvDir.Rows(dgvDir.RowCount - 1).SetValues(EmptyRow)

            Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' Returns two flags: index 0 is set when a drive with this name exists, and index 1 when that
    ''' drive is also ready.
    ''' </summary>
    Private Function bZielLwIsReady(ByVal sZielLaufwerk As String) As Boolean()
        Dim bRetVal(1) As Boolean
        bRetVal(0) = False
        bRetVal(1) = False

        Dim lws As DriveInfo() = DriveInfo.GetDrives()
        For Each aLW As DriveInfo In lws
            ' Example: the caller passes "e:\" from the target "E:\Sich\", and it matches the
            ' drive name "E:\" after both are lowered.
            If LCase(aLW.Name) = LCase(sZielLaufwerk) Then
                bRetVal(0) = True
                If aLW.IsReady Then bRetVal(1) = True
                Exit For
            End If
        Next

        Return bRetVal
    End Function

    ''' <summary>
    ''' Returns whether the directory exists. A path that DirectoryInfo rejects is reported in a
    ''' message and counts as missing.
    ''' </summary>
    Private Function bQuellOrderExists(ByVal sQuellOrder As String) As Boolean
        Try
            Dim objSourceDir As New DirectoryInfo(sQuellOrder)
            If objSourceDir.Exists = False Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks each selected row's source and target drive and paints failing cells red. OK on a
    ''' message continues, so every problem is shown; Cancel ends the check at once with bError
    ''' already set.
    ''' </summary>
    Private Sub BevorBackup_Check()
        Dim bZielLwStatus As Boolean()
        Try
            bError = False
            For i = 0 To dgvDir.RowCount - 1
                If CBool(dgvDir(0, i).Value) And (Not dgvDir(1, i).Value Is Nothing) And (Not dgvDir(2, i).Value Is Nothing) Then
                    If bQuellOrderExists(dgvDir(1, i).Value.ToString) = False Then
                        bError = True
                        dgvDir.Rows(i).Cells(1).Style.BackColor = Color.Red
                        ' bError is set before the question, so either answer blocks the copy.
                        If (MsgBox("Der Quellorder " & dgvDir(1, i).Value.ToString & " ist nicht vorhanden!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backup - Information") = vbCancel) Then
                            Exit Sub
                        End If

                    End If

                    ' Uses the first three characters of the target, the drive and ":\". A shorter
                    ' target makes Substring throw, and the Catch below then sets bError.
                    bZielLwStatus = bZielLwIsReady(LCase(dgvDir(2, i).Value.ToString.Substring(0, 3)))
                    If bZielLwStatus(0) = False Then
                        bError = True
                        dgvDir.Rows(i).Cells(2).Style.BackColor = Color.Red
                        If (MsgBox("Das Ziellaufwerk " & dgvDir(2, i).Value.ToString.Substring(0, 3) & " ist nicht vorhanden!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backup - Information") = vbCancel) Then
                            Exit Sub
                        End If
                    Else
                        If bZielLwStatus(1) = False Then
                            bError = True
                            dgvDir.Rows(i).Cells(2).Style.BackColor = Color.Red
                            If (MsgBox("Das Ziellaufwerk " & dgvDir(2, i).Value.ToString.Substring(0, 3) & " ist nicht bereit!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backup - Information") = vbCancel) Then
                                Exit Sub
                            End If
                        End If
                    End If

                End If
            Next i
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Backup - Error")
            bError = True
        End Try
    End Sub


    ''' <summary>
    ''' Copies the files of one folder, then calls itself for each subfolder. Each target path is
    ''' sZielOrdner plus the source path without its drive. Any error ends this call with a message
    ''' and sets bError, which keeps the row's stamp in pbOk_Click.
    ''' </summary>
    Private Sub Backup_Execute(ByVal sQuellOrdner As String, ByVal sZielOrdner As String, ByVal dtLastCopy As Date, ByVal writer As StreamWriter)
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim LastWriteTime As Date
            Dim sZielOrdnerSaved As String
            ' A folder that cannot be listed throws here and lands in the Catch, so none of its
            ' files are copied.
            Dim OrigFiles As String() = System.IO.Directory.GetFiles(sQuellOrdner)
            For Each Datei As String In OrigFiles
                ' Checked before each file, so a cancel stops after the file being copied. Each
                ' nested call returns at its first file check.
                If bCancel Then
                    Exit Sub
                End If
                ' In changed-only mode, only files written after the row's stamp are copied;
                ' otherwise every file is copied.
                If obSaveOnlyChanged.Checked Then
                    LastWriteTime = Directory.GetLastWriteTime(Datei)
                    ToolStripStatusLabel1.Text = "Prüfen: " & Datei & " vom " & LastWriteTime.ToString
                    Application.DoEvents()
                    If LastWriteTime > dtLastCopy Then
                        ' Example: "D:\Daten\Sub\b.txt" with target "E:\Sich\" gives
                        ' "E:\Sich\Daten\Sub\b.txt", because Substring(3) drops "D:\".
                        sZielOrdnerSaved = sZielOrdner & Datei.Substring(3)
                        ToolStripStatusLabel1.Text = "Kopieren: " & Datei & " -> " & sZielOrdnerSaved
                        dfProtokoll.Text = dfProtokoll.Text & "Kopieren: " & Datei & " -> " & sZielOrdnerSaved & vbNewLine
                        Application.DoEvents()
                        ' OnlyErrorDialogs leaves error reporting to the system dialog. With
                        ' UICancelOption.DoNothing, cancelling that dialog raises no exception and
                        ' so does not set bError.
                        My.Computer.FileSystem.CopyFile(Datei, sZielOrdnerSaved, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                        writer.WriteLine("Kopieren: " & Datei & " -> " & sZielOrdnerSaved & " erfolgreich")
                    End If
                Else
                    sZielOrdnerSaved = sZielOrdner & Datei.Substring(3)
                    ToolStripStatusLabel1.Text = "Kopieren: " & Datei & " -> " & sZielOrdnerSaved
                    dfProtokoll.Text = dfProtokoll.Text & "Kopieren: " & Datei & " -> " & sZielOrdnerSaved & vbNewLine
                    Application.DoEvents()
                    My.Computer.FileSystem.CopyFile(Datei, sZielOrdnerSaved, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                    writer.WriteLine("Kopieren: " & Datei & " -> " & sZielOrdnerSaved & " erfolgreich")
                End If
            Next Datei

            ' Recurses into every subfolder with the same target root, so the folder tree below
            ' the drive is rebuilt under the target.
            Dim SubDirs As String() = System.IO.Directory.GetDirectories(sQuellOrdner)
            For Each subdir As String In SubDirs
                Backup_Execute(subdir, sZielOrdner, dtLastCopy, writer)
            Next

        Catch ex As Exception
            ' Uses Err, which Visual Basic fills with the caught exception, for the message text
            ' and number.
            MsgBox(Err.Description & " / " & CStr(Err.Number), MsgBoxStyle.Exclamation, "Backup - Error")
            bError = True
        End Try
    End Sub

    ''' <summary>
    ''' Starts the system shutdown and closes the form. Closing runs frmBackup_Closed, so the new
    ''' stamps are saved to the settings file.
    ''' </summary>
    Private Sub ShutDown()
        Dim sCommand = " -s -t 00"

        ToolStripStatusLabel1.Text = "Computer wird heruntergefahren"
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ' Runs shutdown from the system directory with -s (shut down) and -t 00 (no delay).
        Shell(sSystemDirectory & "ShutDown" & sCommand, AppWinStyle.NormalFocus)
        Me.Close()
    End Sub

    Private Sub pbHelp_Click(sender As Object, e As EventArgs) Handles pbHelp.Click
        ' Mono here fails on a document ("Access denied") instead of handing it to xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then System.Diagnostics.Process.Start("xdg-open", "Help.pdf") : Exit Sub
        ' Help.pdf is looked up in the working directory and opened with its associated program.
        System.Diagnostics.Process.Start("Help.pdf")
    End Sub

    Private Sub pbProt_Click(sender As Object, e As EventArgs) Handles pbProt.Click
        ' Mono here fails on a document ("Access denied") instead of handing it to xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then System.Diagnostics.Process.Start("xdg-open", "BackupProt.txt") : Exit Sub
        ' Opens the protocol that pbOk_Click writes in the working directory.
        System.Diagnostics.Process.Start("BackupProt.txt")
    End Sub

End Class
