Imports System.Reflection

Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub FirstStartCreatesIniAndShowsEmptyList()
        ' The fresh Dir has no Backup.ini, so starting creates one and shows only the new row at
        ' the default size.
        Dim f = Start()

        Assert.True(File.Exists(Path.Combine(Dir, "Backup.ini")))
        Assert.Equal("Backup Version 1.6 vom 23.04.2023", f.Text)
        Assert.Equal(1, f.dgvDir.RowCount)
        Assert.True(f.dgvDir.Rows(0).IsNewRow)
        Assert.Equal(New Size(950, 600), f.Size)
    End Sub

    <Fact>
    Public Sub IniRowsOptionsAndTargetComeBack()
        ' SaveAlle=False selects the changed-only option, StandardLW fills the target field, and
        ' each row's four keys come back as its four columns, an empty LastCopy as "".
        WriteIni("SaveAlle=False", "StandardLW=E:\Sich\", "AnzDirs=2",
                 "DirSelected0=True", "SourceDir0=D:\Daten\", "TargetDir0=E:\Sich\", "LastCopy0=01.02.2023 10:00:00",
                 "DirSelected1=False", "SourceDir1=D:\Bilder\", "TargetDir1=E:\Sich\", "LastCopy1=")

        Dim f = Start()

        Assert.True(f.obSaveOnlyChanged.Checked)
        Assert.False(f.obSaveAlle.Checked)
        Assert.Equal("E:\Sich\", f.dfZielLaufwerk.Text)
        Assert.Equal(3, f.dgvDir.RowCount)
        Assert.Equal({True, "D:\Daten\", "E:\Sich\", "01.02.2023 10:00:00"}, {f.dgvDir(0, 0).Value, f.dgvDir(1, 0).Value, f.dgvDir(2, 0).Value, f.dgvDir(3, 0).Value})
        Assert.Equal({False, "D:\Bilder\", "E:\Sich\", ""}, {f.dgvDir(0, 1).Value, f.dgvDir(1, 1).Value, f.dgvDir(2, 1).Value, f.dgvDir(3, 1).Value})
    End Sub

    <Fact>
    Public Sub CloseSavesAllAndSecondStartShowsIt()
        WriteIni("AnzDirs=2", "DirSelected0=True", "SourceDir0=D:\Daten\", "TargetDir0=E:\Sich\", "LastCopy0=",
                 "DirSelected1=True", "SourceDir1=D:\Bilder\", "TargetDir1=E:\Sich\", "LastCopy1=")
        Directory.CreateDirectory(Drive("D:\Daten"))
        Dim f = Start()
        f.obSaveOnlyChanged.Checked = True
        f.dgvDir.CurrentCell = f.dgvDir(1, 0)
        ' Deleting row 0 (Daten) leaves Bilder as row 0.
        f.pbDelete.PerformClick()
        ' A row left without a target, with a complete row after it.
        f.dfZielLaufwerk.Text = ""
        TypeSource(f, 1, "D:\Neu\")
        f.dfZielLaufwerk.Text = "E:\Neu\"
        TypeSource(f, 2, "D:\Daten\")
        f.Size = New Size(800, 500)
        f.pbExit.PerformClick()

        Assert.Contains("SaveAlle=False", Ini)
        Assert.Contains("frmBreite=800", Ini)
        Assert.Contains("SplitterDistance=", Ini)
        ' The D:\Neu\ row is not saved, and the following row takes index 1.
        Assert.Contains("AnzDirs=2", Ini)
        Assert.Contains("SourceDir1=D:\Daten\", Ini)
        ' The second start reads back what pbExit saved, including the size.
        f = Start()
        Assert.True(f.obSaveOnlyChanged.Checked)
        Assert.Equal("E:\Neu\", f.dfZielLaufwerk.Text)
        Assert.Equal(3, f.dgvDir.RowCount)
        Assert.Equal({"D:\Bilder\", "D:\Daten\"}, {f.dgvDir(1, 0).Value, f.dgvDir(1, 1).Value})
        Assert.Equal(New Size(800, 500), f.Size)
    End Sub

    <Fact>
    Public Sub ListedRowWithMissingEntryIsAnError()
        ' AnzDirs promises one row, but SourceDir0 is missing.
        WriteIni("AnzDirs=1", "DirSelected0=True", "TargetDir0=E:\Sich\")
        Dim f As New frmBackup

        ' Ini_Einlesen is private, so reflection calls it on a form that is never shown.
        GetType(frmBackup).GetMethod("Ini_Einlesen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)

        ' bError is set by the failed read, and the single message names the missing key.
        Assert.True(bError)
        Assert.Contains("SourceDir0", Assert.Single(Messages))
        Assert.Contains("was Not Found", Messages(0))
        f.Dispose()
    End Sub
End Class
