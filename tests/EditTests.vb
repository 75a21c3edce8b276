''' <summary>
''' Exercises editing the folder list of frmBackup: the target field and source cells from the
''' folder dialog, typed sources and their checks, select-all, and deleting and moving rows. Rows
''' start unticked, with target E:\Sich\ and no last copy. The dialog's choice is set through Folder
''' and the message-box button through Answer; both are read by FormTest's watcher timer.
''' </summary>
Public Class EditTests
    Inherits FormTest

    ''' <summary>
    ''' StandardLW fills the target field with E:\Sich\; with no arguments the grid holds only its
    ''' new row.
    ''' </summary>
    Private Function StartWithRows(ByVal ParamArray sources As String()) As frmBackup
        Dim lines As New List(Of String) From {"StandardLW=E:\Sich\", "AnzDirs=" & sources.Length}
        For i = 0 To sources.Length - 1
            lines.AddRange({"DirSelected" & i & "=False", "SourceDir" & i & "=" & sources(i), "TargetDir" & i & "=E:\Sich\", "LastCopy" & i & "="})
        Next
        WriteIni(lines.ToArray)
        Return Start()
    End Function

    Private Shared Function Sources(ByVal f As frmBackup) As String()
        ' RowCount - 1 leaves out the trailing new row; with two filled rows RowCount is 3 and
        ' rows 0 and 1 are read.
        Return Enumerable.Range(0, f.dgvDir.RowCount - 1).Select(Function(i) CStr(f.dgvDir(1, i).Value)).ToArray
    End Function

    <Fact>
    Public Sub TargetFolderComesFromTheDialog()
        Directory.CreateDirectory(Drive("E:\Neu"))
        Dim f = StartWithRows()
        Folder = "E:\Neu"

        ' A right-click on the target field opens the folder dialog; the drive letter comes back
        ' in lower case.
        RightClick(f.dfZielLaufwerk)

        Assert.Equal("e:\Neu", f.dfZielLaufwerk.Text)
    End Sub

    <Fact>
    Public Sub SourcesFromTheDialogFillRowsAndLeaveNoEditOpen()
        Directory.CreateDirectory(Drive("D:\Daten"))
        Directory.CreateDirectory(Drive("D:\Bilder"))
        Dim f = StartWithRows()

        ' The empty entry makes the watcher cancel the dialog, so that pick must not add a row.
        For Each sOrdner In {"D:\Daten", "D:\Bilder", ""}
            Folder = sOrdner
            f.dgvDir.CurrentCell = f.dgvDir(1, f.dgvDir.NewRowIndex)
            ClickCell(f, MouseButtons.Right, 1, f.dgvDir.NewRowIndex)
            ' After each pick no cell may be left in edit mode.
            Assert.False(f.dgvDir.IsCurrentCellInEditMode)
        Next
        ClickCell(f, MouseButtons.Left, 2, 0)
        Application.DoEvents()

        Assert.Empty(Messages)
        ' Picked folders get a trailing backslash and a lower-case drive letter, and each new row
        ' is ticked and gets the target field as its target.
        Assert.Equal({"d:\Daten\", "d:\Bilder\"}, Sources(f))
        Assert.Equal({True, "E:\Sich\"}, {f.dgvDir(0, 1).Value, f.dgvDir(2, 1).Value})
        Assert.Null(f.dgvDir(1, 2).Value)
        ' The last dialog folder reaches the ini at once, while the row count is only saved by
        ' pbExit.
        Assert.Contains("SelectedPathQuelle=", Ini)
        Assert.Contains("Bilder", Ini)
        f.pbExit.PerformClick()
        Assert.Contains("AnzDirs=2", Ini)
    End Sub

    <Theory>
    <InlineData("", "Das Datenfeld Ziellaufwerk muss einen Wert enthalten!")>
    <InlineData("Sich", "Das Ziellaufwerk ist ungültig!")>
    <InlineData("1:\x", "Das erste Zeichen des Ziellaufwerks muss ein Buchstabe sein!")>
    Public Sub BadTargetFieldStopsTheSourceDialog(ByVal sZiel As String, ByVal sMeldung As String)
        Dim f = StartWithRows()
        f.dfZielLaufwerk.Text = sZiel
        Folder = "D:\"

        ' Each bad target value gives its own message and turns the field red, and the dialog
        ' fills no cell.
        ClickCell(f, MouseButtons.Right, 1, 0)

        Assert.Equal(sMeldung, Assert.Single(Messages))
        Assert.Equal(Color.Red, f.dfZielLaufwerk.BackColor)
        Assert.Null(f.dgvDir(1, 0).Value)
    End Sub

    <Theory>
    <InlineData(0, "E:\Neu\")>
    <InlineData(1, "E:\Neu")>
    Public Sub TypedSourceGetsTargetAndNoLastCopy(ByVal nRow As Integer, ByVal sZiel As String)
        Directory.CreateDirectory(Drive("D:\Daten"))
        Dim f = StartWithRows("D:\Alt\")
        ' A last copy is set first, to show that typing a new source clears it.
        f.dgvDir(3, 0).Value = "01.02.2023 10:00:00"
        f.dfZielLaufwerk.Text = sZiel

        TypeSource(f, nRow, "D:\Daten\")

        Assert.Empty(Messages)
        Assert.Equal({"D:\Daten\", "E:\Neu\", ""}, {f.dgvDir(1, nRow).Value, f.dgvDir(2, nRow).Value, f.dgvDir(3, nRow).Value})
        ' Typing into row 0 keeps one filled row plus the new row (2); typing into the new row
        ' adds a row (3).
        Assert.Equal(nRow + 2, f.dgvDir.RowCount)
    End Sub

    <Theory>
    <InlineData("D:\Fehlt\", "Der Quellorder D:\Fehlt\ ist nicht vorhanden!")>
    <InlineData("Daten", "Der Quellordner ist ungültig!")>
    <InlineData("9:\Daten", "Das erste Zeichen des Quellordners muss ein Buchstabe sein!")>
    Public Sub BadTypedSourceIsMarked(ByVal sQuelle As String, ByVal sMeldung As String)
        Dim f = StartWithRows("D:\Alt\")

        TypeSource(f, 0, sQuelle)

        Assert.Equal(sMeldung, Assert.Single(Messages))
        Assert.Equal(Color.Red, f.dgvDir(1, 0).Style.BackColor)
        Assert.Equal("E:\Sich\", f.dgvDir(2, 0).Value)
    End Sub

    <Fact>
    Public Sub SelectAllTicksAndUnticksEveryRow()
        Dim f = StartWithRows("D:\A\", "D:\B\")

        ' Ticking select-all ticks every row and switches the caption to the opposite action.
        f.cbSelectAll.Checked = True
        Assert.True(CBool(f.dgvDir(0, 0).Value) And CBool(f.dgvDir(0, 1).Value))
        Assert.Equal("Keinen auswählen", f.cbSelectAll.Text)

        f.cbSelectAll.Checked = False
        Assert.False(CBool(f.dgvDir(0, 0).Value) Or CBool(f.dgvDir(0, 1).Value))
        Assert.Equal("Alle auswählen", f.cbSelectAll.Text)
    End Sub

    <Theory>
    <InlineData("OK", "D:\B\")>
    <InlineData("Cancel", "D:\A\", "D:\B\")>
    Public Sub DeleteRemovesTheCurrentRowAfterOk(ByVal sAntwort As String, ByVal ParamArray bleiben As String())
        Dim f = StartWithRows("D:\A\", "D:\B\")
        f.dgvDir.CurrentCell = f.dgvDir(1, 0)
        Answer = sAntwort

        f.pbDelete.PerformClick()

        Assert.Equal("Die aktuelle Zeile wird unwiderruflich gelöscht!", Assert.Single(Messages))
        Assert.Equal(bleiben, Sources(f))
    End Sub

    <Fact>
    Public Sub RightClickOnDeleteRemovesAllRows()
        Dim f = StartWithRows("D:\A\", "D:\B\", "D:\C\")
        f.dgvDir.CurrentCell = f.dgvDir(1, 1)

        ' A right-click on pbDelete clears every row after one confirmation, whichever row is
        ' current.
        RightClick(f.pbDelete)

        Assert.Equal("Alle Einträge werden unwiderruflich gelöscht!", Assert.Single(Messages))
        Assert.Empty(Sources(f))
    End Sub

    <Fact>
    Public Sub RowsMoveUpAndDown()
        Dim f = StartWithRows("D:\A\", "D:\B\", "D:\C\")
        f.dgvDir.CurrentCell = f.dgvDir(1, 1)

        ' Moving row 1 up swaps it with row 0, and the current cell follows it.
        f.pbRowUp.PerformClick()
        Assert.Equal({"D:\B\", "D:\A\", "D:\C\"}, Sources(f))
        Assert.Equal(0, f.dgvDir.CurrentCell.RowIndex)

        f.pbRowDown.PerformClick()
        f.pbRowDown.PerformClick()
        Assert.Equal({"D:\A\", "D:\C\", "D:\B\"}, Sources(f))
        ' Another move down on the last filled row changes nothing, so a row never swaps with the
        ' new row.
        f.pbRowDown.PerformClick()
        Assert.Equal({"D:\A\", "D:\C\", "D:\B\"}, Sources(f))
    End Sub
End Class
