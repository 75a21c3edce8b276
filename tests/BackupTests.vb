''' <summary>
''' Exercises the backup run of frmBackup through its buttons, on the drive folders that FormTest
''' sets up. Each test writes source files with chosen last-write times, writes Backup.ini rows
''' through StartWithRows and starts the form. It then clicks pbOk, pbChangeCheck or pbCancel.
''' Finally it checks the copies below the target, the protocol file and text, the row's last-copy
''' cell and the message texts the watcher collected. Grid column 0 holds the tick, 1 the source, 2
''' the target and 3 the last copy; column 4 is only checked for being set.
''' </summary>
Public Class BackupTests
    Inherits FormTest

    ''' <summary>
    ''' Alt lies before LetzteKopie, so with LetzteKopie as a row's last copy a file written with
    ''' Alt counts as unchanged, while one written with Now counts as changed.
    ''' </summary>
    Private ReadOnly Alt As Date = New Date(2020, 5, 1, 12, 0, 0)
    Private ReadOnly LetzteKopie As Date = New Date(2022, 5, 1, 12, 0, 0)

    ''' <summary>
    ''' Each array is one ticked row, given as (source, target, last copy), and bAlle goes to
    ''' SaveAlle, which picks copying all files rather than only changed ones; two arrays, for
    ''' example, give AnzDirs=2 and keys ending in 0 and 1.
    ''' </summary>
    Private Function StartWithRows(ByVal bAlle As Boolean, ByVal ParamArray rows As String()()) As frmBackup
        Dim lines As New List(Of String) From {"SaveAlle=" & bAlle, "AnzDirs=" & rows.Length}
        For i = 0 To rows.Length - 1
            ' The key suffix is the row index, so rows 0 to AnzDirs-1 are the ones the form reads
            ' back.
            lines.AddRange({"DirSelected" & i & "=True", "SourceDir" & i & "=" & rows(i)(0), "TargetDir" & i & "=" & rows(i)(1), "LastCopy" & i & "=" & rows(i)(2)})
        Next
        WriteIni(lines.ToArray)
        Return Start()
    End Function

    <Fact>
    Public Sub AllFilesAreCopiedBelowTheTarget()
        MakeFile("D:\Daten\a.txt", Alt)
        MakeFile("D:\Daten\sub\b.txt", Alt)
        ' With source D:\Daten\ and target E:\Sich\, the copies land under E:\Sich\Daten, keeping
        ' the subfolder sub.
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString})

        f.pbOk.PerformClick()

        Assert.Empty(Messages)
        ' MakeFile writes each file's own name as its content, so reading a copy shows which
        ' source it came from.
        Assert.Equal("D:\Daten\a.txt", File.ReadAllText(Drive("E:\Sich\Daten\a.txt")))
        Assert.Equal("D:\Daten\sub\b.txt", File.ReadAllText(Drive("E:\Sich\Daten\sub\b.txt")))
        Dim sProt = File.ReadAllText(Path.Combine(Dir, "BackupProt.txt"))
        Assert.StartsWith("Datensicherung vom:", sProt)
        Assert.Contains("b.txt -> E:\Sich\Daten", sProt)
        Assert.Contains("a.txt -> E:\Sich\Daten", f.dfProtokoll.Text)
        ' A completed run sets the row's last copy to the current time, here checked to lie within
        ' the last minute.
        Assert.True(CDate(f.dgvDir(3, 0).Value) > Now.AddMinutes(-1))
        Assert.NotNull(f.dgvDir(4, 0).Value)

        ' In the second run the copy already exists, so this checks that it is overwritten with
        ' the new content.
        File.WriteAllText(Drive("D:\Daten\a.txt"), "neu")
        f.pbOk.PerformClick()
        Assert.Equal("neu", File.ReadAllText(Drive("E:\Sich\Daten\a.txt")))
    End Sub

    <Fact>
    Public Sub OnlyChangedCopiesFilesNewerThanTheLastCopy()
        MakeFile("D:\Daten\alt.txt", Alt)
        ' With SaveAlle=False only neu.txt, newer than LetzteKopie, is copied; alt.txt is older
        ' and stays behind.
        MakeFile("D:\Daten\neu.txt", Now)
        Dim f = StartWithRows(False, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString})

        f.pbOk.PerformClick()

        Assert.True(File.Exists(Drive("E:\Sich\Daten\neu.txt")))
        Assert.False(File.Exists(Drive("E:\Sich\Daten\alt.txt")))
    End Sub

    <Fact>
    Public Sub ChangeCheckMarksChangedAndNeverCopiedRows()
        MakeFile("D:\Daten\sub\neu.txt", Now)
        MakeFile("D:\Bilder\alt.txt", Alt)
        MakeFile("D:\Neu\alt.txt", Alt)
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString},
                              {"D:\Bilder\", "E:\Sich\", LetzteKopie.ToString},
                              {"D:\Neu\", "E:\Sich\", ""})

        ' The rows have a newer file one folder down, only older files, and no last copy; the
        ' check ticks the first and third rows and unticks the second.
        f.pbChangeCheck.PerformClick()

        Assert.Empty(Messages)
        Assert.Equal({True, False, True}, {f.dgvDir(0, 0).Value, f.dgvDir(0, 1).Value, f.dgvDir(0, 2).Value})
        Assert.All({0, 1, 2}, Sub(i) Assert.NotNull(f.dgvDir(4, i).Value))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub CancelStopsTheRunAndKeepsTheLastCopy(ByVal bEsc As Boolean)
        MakeFile("D:\Daten\a.txt", Alt)
        MakeFile("D:\Daten\sub\b.txt", Alt)
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString})
        ' Focus makes pbOk the ActiveControl, on which the Escape key is raised.
        f.pbOk.Focus()
        ' The first protocol line cancels the run, either with Escape or with pbCancel, so it
        ' stops after one file.
        AddHandler f.dfProtokoll.TextChanged, Sub()
                                                  If bEsc Then Raise(f.ActiveControl, "OnKeyDown", New KeyEventArgs(Keys.Escape)) Else f.pbCancel.PerformClick()
                                              End Sub

        f.pbOk.PerformClick()

        Assert.False(File.Exists(Drive("E:\Sich\Daten\sub\b.txt")))
        ' A cancelled run keeps the old last copy and leaves pbOk enabled again and pbCancel
        ' disabled.
        Assert.Equal(LetzteKopie.ToString, f.dgvDir(3, 0).Value)
        Assert.True(f.pbOk.Enabled)
        Assert.False(f.pbCancel.Enabled)
    End Sub

    <Fact>
    Public Sub CopyErrorKeepsTheLastCopyOfTheRow()
        MakeFile("D:\Daten\a.txt", Alt)
        MakeFile("D:\Daten\sub\b.txt", Alt)
        ' A directory with the target file's name makes copying a.txt fail.
        Directory.CreateDirectory(Drive("E:\Sich\Daten\a.txt"))
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString})

        f.pbOk.PerformClick()

        ' The failure gives one message naming the file, b.txt is still copied, but the row keeps
        ' its old last copy.
        Assert.Contains("a.txt", Assert.Single(Messages))
        Assert.True(File.Exists(Drive("E:\Sich\Daten\sub\b.txt")))
        Assert.Equal(LetzteKopie.ToString, f.dgvDir(3, 0).Value)
        Assert.DoesNotContain("a.txt erfolgreich", File.ReadAllText(Path.Combine(Dir, "BackupProt.txt")))
    End Sub

    <Fact>
    Public Sub CancelInAFolderWithoutSubfoldersEndsTheRun()
        MakeFile("D:\Daten\a.txt", Alt)
        MakeFile("D:\Daten\b.txt", Alt)
        MakeFile("D:\Bilder\c.txt", Alt)
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", LetzteKopie.ToString}, {"D:\Bilder\", "E:\Sich\", ""})
        ' Cancelling at the first protocol line here also ends the run before the second row,
        ' whose last copy stays empty and whose folder is never made.
        AddHandler f.dfProtokoll.TextChanged, Sub() f.pbCancel.PerformClick()

        f.pbOk.PerformClick()

        Assert.Single(Directory.GetFiles(Drive("E:\Sich\Daten")))
        Assert.Equal(LetzteKopie.ToString, f.dgvDir(3, 0).Value)
        Assert.Equal("", f.dgvDir(3, 1).Value)
        Assert.False(Directory.Exists(Drive("E:\Sich\Bilder")))
    End Sub

    <Theory>
    <InlineData("D:\Fehlt\", "E:\Sich\", 1, "Der Quellorder D:\Fehlt\ ist nicht vorhanden!")>
    <InlineData("D:\Daten\", "X:\Sich\", 2, "Das Ziellaufwerk X:\ ist nicht vorhanden!")>
    Public Sub MissingSourceOrTargetDriveBlocksTheRun(ByVal sQuelle As String, ByVal sZiel As String, ByVal nSpalte As Integer, ByVal sMeldung As String)
        MakeFile("D:\Daten\a.txt", Alt)
        Dim f = StartWithRows(True, {sQuelle, sZiel, ""})

        f.pbOk.PerformClick()

        ' The specific message comes first, then the general refusal; no protocol file appears
        ' because the run never starts.
        Assert.Equal({sMeldung, "Sicherung kann nur mit gültigen Eingaben durchgeführt werden!"}, Messages)
        Assert.Equal(Color.Red, f.dgvDir(nSpalte, 0).Style.BackColor)
        Assert.False(File.Exists(Path.Combine(Dir, "BackupProt.txt")))
    End Sub

    <Fact>
    Public Sub ShutDownAfterTheBackupSavesAndCallsShutDown()
        MakeFile("D:\Daten\a.txt", Alt)
        ' The stubs folder goes first on PATH, so the shutdown command is looked up there; its
        ' arguments are then read from ShutDown.log.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim f = StartWithRows(True, {"D:\Daten\", "E:\Sich\", ""})
        f.cbShutDown.Checked = True

        f.pbOk.PerformClick()

        Assert.True(f.IsDisposed)
        Assert.Equal("-s -t 00", WaitForLine("ShutDown.log"))
        Assert.Contains("AnzDirs=1", Ini)
        ' A CR right after "LastCopy0=" would mean an empty value, so the run's time was saved
        ' before shutting down.
        Assert.DoesNotContain("LastCopy0=" & vbCr, Ini)
    End Sub
End Class
