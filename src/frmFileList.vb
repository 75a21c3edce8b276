Imports System.IO
Imports Microsoft

Public Class frmFileList
    Private Sub frmFileList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Dateiliste für " & sFileListDir
        Try
            Dim SubFolders As String() = Directory.GetDirectories(sFileListDir)
            Dim Files As String() = Directory.GetFiles(sFileListDir)

            Dim strExtension As String = ""
            Dim strFileType As String = ""
            Dim icoFile As System.Drawing.Icon
            Dim imgfolder As Image = Me.ImageList1.Images(0)
            Dim myFile As FileInfo = Nothing

            dgvFiles.Rows.Clear()

            For Each folder As String In SubFolders
                'Das hier zwei Zeilen dienen nur zum Zwischenspeichern, vermutlich kann man das auch ohne die Filevariable machen
                myFile = New FileInfo(folder)
                strFileType = "Ordner"
                Dim row As Object() = New Object() {imgfolder, folder, strFileType, IO.Directory.GetLastWriteTime(folder), myFile.Attributes.ToString()}
                dgvFiles.Rows.Add(row)
            Next
            For Each file As String In Files
                ' Getting the Extension
                strExtension = Path.GetExtension(file)
                Try
                    ' Now we can get the type of the file from the register, and the icon
                    strFileType = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & strExtension, "", strExtension).ToString(), "", strExtension).ToString()
                    ' Here we extract the icon of the file
                    icoFile = Drawing.Icon.ExtractAssociatedIcon(file)
                    'Das hier zwei Zeilen dienen nur zum Zwischenspeichern, vermutlich kann man das auch ohne die Filevariable machen
                    myFile = New FileInfo(file)
                Catch ex As Exception
                    ' It couldn't have the icon because it hasn't association with any program
                    icoFile = Nothing
                    strFileType = strExtension & " - Datei"
                    myFile = New FileInfo(file)
                End Try
                ' Mono's image cells show an Image but fail on an Icon.
                Dim row As Object() = New Object() {icoFile?.ToBitmap, Path.GetFileName(file), strFileType, IO.Directory.GetLastWriteTime(file), myFile.Attributes.ToString()}
                dgvFiles.Rows.Add(row)
            Next
            dgvFiles.CurrentCell = Nothing
            Dim sWert As String = ""
            ' The stored text is converted to Integer implicitly; a non-numeric value throws and
            ' ends in the message below.
            Me.Width = oProfileString_Get("Filelist", "frmBreite", "500", sWert, sCurrentDirectory, sIniDatei)
            Me.Height = oProfileString_Get("Filelist", "frmHoehe", "600", sWert, sCurrentDirectory, sIniDatei)
            Me.Location = New Point(oProfileString_Get("Filelist", "frmLocationX", "30", sWert, sCurrentDirectory, sIniDatei), oProfileString_Get("Filelist", "frmLocationY", "30", sWert, sCurrentDirectory, sIniDatei))
            Me.ToolStripStatusLabel1.Text = "Doppelklick auf einen Ordner- oder Dateiname zeigt den Inhalt"
        Catch except As System.Exception
            MsgBox(except.Message)
            Me.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Only this button saves size and position; its DialogResult Cancel also closes a form shown
    ''' with ShowDialog.
    ''' </summary>
    Private Sub pbExit_Click(sender As Object, e As EventArgs) Handles pbExit.Click
        'Hier werden die Werte der Maske mit den Grössen und Positionen in die Ini-Datei geschrieben
        WritePrivateProfileString("Filelist", "frmBreite", Me.Width.ToString(), sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Filelist", "frmHoehe", Me.Height.ToString(), sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Filelist", "frmLocationX", Me.Location.X.ToString, sCurrentDirectory & sIniDatei)
        WritePrivateProfileString("Filelist", "frmLocationY", Me.Location.Y.ToString, sCurrentDirectory & sIniDatei)
    End Sub

    Private Sub dgvFiles_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFiles.CellDoubleClick
        Try
            If e.ColumnIndex = 1 Then
                'Verzeichnis oder Datei geklickt
                sFileListDir = dgvFiles(e.ColumnIndex, e.RowIndex).Value.ToString()
                ' Folder rows hold the full path and file rows only the name, so ":\" tells a
                ' folder from a file.
                If InStr(sFileListDir, ":\") > 0 Then
                    Dim sWert As String = ""
                    Dim frmLocationX As Integer = oProfileString_Get("Filelist", "frmLocationX", "30", sWert, sCurrentDirectory, sIniDatei)
                    Dim frmLocationY As Integer = oProfileString_Get("Filelist", "frmLocationY", "30", sWert, sCurrentDirectory, sIniDatei)
                    ' Each nested window opens 30 pixels right and down of the stored position,
                    ' e.g. 30,30 becomes 60,60.
                    WritePrivateProfileString("Filelist", "frmLocationX", (frmLocationX + 30).ToString, sCurrentDirectory & sIniDatei)
                    WritePrivateProfileString("Filelist", "frmLocationY", (frmLocationY + 30).ToString, sCurrentDirectory & sIniDatei)
                    Dim frmList As New Backup.frmFileList
                    frmList.ShowDialog()
                Else
                    ' The title set on load starts with the 15 characters "Dateiliste für ", so
                    ' cutting them leaves the listed directory; "Dateiliste für C:\Daten" plus
                    ' "a.txt" opens "C:\Daten\a.txt". Changing that title breaks this path.
                    Dim sFile As String = Me.Text.Substring(15) & "\" & sFileListDir
                    ' Mono here fails on a document ("Access denied") instead of handing it to xdg-open.
                    If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & sFile & """") : Exit Sub
                    Process.Start(sFile)
                End If
            End If
        Catch except As System.Exception
            MsgBox(except.Message)
        End Try
    End Sub
End Class
