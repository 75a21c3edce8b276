Imports System.Reflection

''' <summary>
''' Each test runs in a fresh working directory with the drives C, D and E (WINDRIVES). A watcher
''' answers the program's message boxes (their texts go to Messages) and folder dialogs (it picks
''' Folder, or cancels when that is empty) as a person would.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "backup-test-" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly Messages As New List(Of String)
    Protected Answer As String = "OK"
    Protected Folder As String = ""
    Protected OnList As Action(Of frmFileList)
    Private ReadOnly Seen As New List(Of Form)
    Private WithEvents Watch As New Timer With {.Interval = 50}

    Protected Sub New()
        For Each sLaufwerk In {"C", "D", "E"}
            Directory.CreateDirectory(Path.Combine(Dir, "drives", sLaufwerk))
        Next
        Environment.CurrentDirectory = Dir
        Environment.SetEnvironmentVariable("WINDRIVES", Path.Combine(Dir, "drives"))
        sCurrentDirectory = Dir & "\"
        Watch.Start()
    End Sub

    ''' <summary>frmBackup as the program makes it, shown.</summary>
    Protected Function Start() As frmBackup
        Dim f = Global.Backup.My.MyProject.Forms.frmBackup
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>A file below the drive folders, e.g. "D:\Daten\a.txt", written with a time.</summary>
    Protected Sub MakeFile(ByVal sName As String, ByVal dtZeit As Date)
        Dim sFile = Drive(sName)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, sName)
        File.SetLastWriteTime(sFile, dtZeit)
    End Sub

    Protected Function Drive(ByVal sName As String) As String
        Return Path.Combine(Dir, "drives", sName.Substring(0, 1), sName.Substring(3).Replace("\", "/"))
    End Function

    Protected Sub WriteIni(ByVal ParamArray lines As String())
        File.WriteAllLines(Path.Combine(Dir, "Backup.ini"), {"[Shutdown]"}.Concat(lines))
    End Sub

    Protected Function Ini() As String
        Return File.ReadAllText(Path.Combine(Dir, "Backup.ini"))
    End Function

    ''' <summary>The first line of a file that a program started by the test writes in Dir.</summary>
    Protected Function WaitForLine(ByVal sName As String) As String
        Dim sFile = Path.Combine(Dir, sName)
        For i = 1 To 100
            If File.Exists(sFile) AndAlso File.ReadAllText(sFile) <> "" Then Return File.ReadAllLines(sFile)(0)
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function

    ''' <summary>Raises a protected event method of a control, e.g. OnMouseUp, as a click does.</summary>
    Protected Shared Sub Raise(ByVal c As Control, ByVal sMethod As String, ByVal e As EventArgs)
        c.GetType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(c, {e})
    End Sub

    Protected Shared Sub RightClick(ByVal c As Control)
        Raise(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
    End Sub

    ''' <summary>A mouse-down and mouse-up on a cell of the list, through the grid's own mouse handling.</summary>
    Protected Shared Sub ClickCell(ByVal f As frmBackup, ByVal button As MouseButtons, ByVal nCol As Integer, ByVal nRow As Integer)
        Dim r = f.dgvDir.GetCellDisplayRectangle(nCol, nRow, False)
        Dim e As New MouseEventArgs(button, 1, r.X + 5, r.Y + 5, 0)
        Raise(f.dgvDir, "OnMouseDown", e)
        Raise(f.dgvDir, "OnMouseUp", e)
    End Sub

    ''' <summary>Types a source folder into a cell of the list and ends the edit, as Enter does.</summary>
    Protected Shared Sub TypeSource(ByVal f As frmBackup, ByVal nRow As Integer, ByVal sText As String)
        f.dgvDir.CurrentCell = f.dgvDir(1, nRow)
        f.dgvDir.BeginEdit(True)
        f.dgvDir.EditingControl.Text = sText
        f.dgvDir.EndEdit()
        Application.DoEvents()
    End Sub

    Private Sub Watch_Tick(sender As Object, e As EventArgs) Handles Watch.Tick
        For Each f As Form In New ArrayList(Application.OpenForms)
            If Seen.Contains(f) Then Continue For
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    Seen.Add(f)
                    Messages.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    Press(f, Answer)
                Case "DialogForm"
                    Seen.Add(f)
                    ' Mono shows the same dialog form again at its next ShowDialog.
                    AddHandler f.VisibleChanged, Sub() Seen.Remove(f)
                    PickFolder(f)
                Case "frmFileList"
                    Seen.Add(f)
                    If OnList IsNot Nothing Then OnList(DirectCast(f, frmFileList))
            End Select
        Next
    End Sub

    Private Shared Sub Press(ByVal f As Form, ByVal sButton As String)
        f.Controls.OfType(Of Button).First(Function(b) b.Text = sButton).PerformClick()
    End Sub

    ''' <summary>Opens My Computer in the dialog's tree, the drive of Folder, then each folder below it.</summary>
    Private Sub PickFolder(ByVal f As Form)
        If Folder = "" Then
            Press(f, "Cancel")
            Exit Sub
        End If
        Dim tree = f.Controls.OfType(Of TreeView).First()
        Dim sTeile = Folder.Split({"\"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim computer = tree.Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode))).First(Function(n) CStr(n.Tag) = "MyComputer://")
        computer.Expand()
        Dim node = computer.Nodes.Cast(Of TreeNode).First(Function(n) String.Equals(CStr(n.Tag), sTeile(0) & "\", StringComparison.OrdinalIgnoreCase))
        For Each sTeil In sTeile.Skip(1)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = sTeil)
        Next
        tree.SelectedNode = node
        Press(f, "OK")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watch.Stop()
        Global.Backup.My.MyProject.Forms.frmBackup = Nothing
    End Sub
End Class
