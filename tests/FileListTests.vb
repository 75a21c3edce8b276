''' <summary>
''' Exercises frmFileList, which opens on a double-click of a source cell, and the buttons that open
''' the protocol and help files. Files are opened through an xdg-open put first on PATH, which
''' writes its argument to opened.log for WaitForLine. FormTest's watcher calls OnList once for each
''' file list it sees; the handler records the list and closes it so the test can go on.
''' </summary>
Public Class FileListTests
    Inherits FormTest

    ''' <summary>An opener on PATH in place of xdg-open; it writes what it is given to opened.log.</summary>
    Private Sub UseOwnOpener()
        Dim sBin = Path.Combine(Dir, "bin")
        Directory.CreateDirectory(sBin)
        ' The script writes its first argument and a newline to opened.log, replacing the file's
        ' content.
        File.WriteAllText(Path.Combine(sBin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" > """ & Dir & "/opened.log""" & vbLf)
        ' The script must be executable to be started through PATH.
        Process.Start("chmod", "+x " & Path.Combine(sBin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    <Fact>
    Public Sub FileListShowsFoldersAndFilesAndOpensThem()
        MakeFile("D:\Daten\a.txt", Now)
        Directory.CreateDirectory(Drive("D:\Daten\sub"))
        UseOwnOpener()
        WriteIni("AnzDirs=1", "DirSelected0=True", "SourceDir0=D:\Daten\", "TargetDir0=E:\Sich\", "LastCopy0=")
        Dim f = Start()
        Dim lists As New List(Of frmFileList)
        Dim rows As New List(Of String)
        Dim locations As New List(Of Point)
        OnList = Sub(list)
                     lists.Add(list)
                     locations.Add(list.Location)
                     For Each row As DataGridViewRow In list.dgvFiles.Rows
                         rows.Add(row.Cells(1).Value.ToString & "|" & row.Cells(2).Value.ToString)
                     Next
                     ' In the first list the double-clicks are posted with BeginInvoke so they run
                     ' after the handler: row 0 (sub) opens a second list and row 1 (a.txt) opens
                     ' the file; a later list just closes.
                     If lists.Count = 1 Then
                         list.BeginInvoke(Sub()
                                              Raise(list.dgvFiles, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
                                              Raise(list.dgvFiles, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 1))
                                              list.pbExit.PerformClick()
                                          End Sub)
                     Else
                         list.pbExit.PerformClick()
                     End If
                 End Sub

        Raise(f.dgvDir, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))

        Assert.Equal(2, lists.Count)
        Assert.Equal("Dateiliste für D:\Daten\", lists(0).Text)
        ' Folders come first with the type Ordner; the regex accepts the path joined with or
        ' without a slash.
        Assert.Matches("^D:\\Daten\\/?sub\|Ordner$", rows(0))
        Assert.StartsWith("a.txt|.txt", rows(1))
        ' After the 15 characters of "Dateiliste für ", the second list's caption is the folder
        ' path from row 0.
        Assert.Equal(lists(1).Text.Substring(15), rows(0).Split("|"c)(0))
        ' Each further list opens 30 pixels right of and below the one before.
        Assert.Equal(locations(0) + New Size(30, 30), locations(1))
        Assert.EndsWith("a.txt", WaitForLine("opened.log"))
        Assert.Contains("[Filelist]", Ini)
        Assert.Contains("frmBreite=" & lists(0).Width, Ini)
    End Sub

    <Fact>
    Public Sub ListWithoutIniOpensAtItsDefaults()
        Directory.CreateDirectory(Drive("D:\Daten"))
        WriteIni("AnzDirs=1", "DirSelected0=True", "SourceDir0=D:\Daten\", "TargetDir0=E:\Sich\", "LastCopy0=")
        Dim f = Start()
        ' The ini is deleted after start, so the list finds no saved size.
        File.Delete(Path.Combine(Dir, "Backup.ini"))
        Dim groesse As Size
        OnList = Sub(list)
                     groesse = list.Size
                     list.pbExit.PerformClick()
                 End Sub

        Raise(f.dgvDir, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))

        Assert.Empty(Messages)
        ' Without an ini the list opens at 500 by 600 and shows no message.
        Assert.Equal(New Size(500, 600), groesse)
    End Sub

    <Fact>
    Public Sub MissingFolderShowsItsMessage()
        WriteIni("AnzDirs=1", "DirSelected0=True", "SourceDir0=D:\Fehlt\", "TargetDir0=E:\Sich\", "LastCopy0=")
        Dim f = Start()

        Raise(f.dgvDir, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))

        Assert.Contains("Fehlt", Assert.Single(Messages))
    End Sub

    <Theory>
    <InlineData("pbProt", "BackupProt.txt")>
    <InlineData("pbHelp", "Help.pdf")>
    Public Sub ButtonOpensItsFile(ByVal sButton As String, ByVal sFile As String)
        ' An empty file is enough, since only the path handed to the opener is checked.
        File.WriteAllText(Path.Combine(Dir, sFile), "")
        UseOwnOpener()
        Dim f = Start()

        DirectCast(f.Controls.Find(sButton, True)(0), Button).PerformClick()

        Assert.Equal(sFile, Path.GetFileName(WaitForLine("opened.log")))
    End Sub
End Class
