' Holds the settings shared across the program: the INI file name and folder, the directory the
' file list shows, error flags, the kernel32 INI writer and a reader for single INI values. The
' reader scans the file line by line. It looks for the "[section]" header and then for "key=value"
' inside that section. It returns the caller's default when the file, section or key is missing.
Imports System.IO
Imports System.IO.File
Imports System.Security.Permissions

Module mPublic
    '==============================================================================================================================
    Public Const sIniDatei As String = "Backup.ini"
    '==============================================================================================================================
    Public sCurrentDirectory As String = My.Computer.FileSystem.CurrentDirectory & "\"
    ''' <summary>
    ''' Directory that frmFileList lists. A double click on a folder overwrites it with that
    ''' folder's path before the next list opens.
    ''' </summary>
    Public sFileListDir As String = ""

    ''' <summary>
    ''' Set to True by oProfileString_Get when reading the INI file fails.
    ''' </summary>
    Public bError As Boolean = False
    Public bCancel As Boolean = False
    '==============================================================================================================================
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
    '==============================================================================================================================
    Public Function oProfileString_Get(ByRef sAbschnitt As String, ByRef sEintrag As String, _
        ByRef sDefault As String, _
        ByRef sWert As String, ByRef sCurrentDirectory As String, ByRef sFileName As String) As String
        ' Default entry not in the init file, use the default value
        Dim SReadIn As String ' String read in from file
        Dim SWorkIn As String ' Working string for comparison
        Dim SOutString As String ' Output string
        Dim ISplitStringPos As Short ' Position of the "=" delimiter
        Dim IFound As Boolean ' Indicates if desired value is found
        Dim SSectionName As String

        ' Any exception in the reading below, including a bad line, jumps to the handler at the
        ' end.
        On Error GoTo oProfileString_GetMsg

        ' The default is stored first, so a missing file, section or key returns it unchanged.
        sWert = sDefault
        ' This parameter is ByRef, so a variable passed here also gets the directory prefix.
        sFileName = sCurrentDirectory & sFileName
        ' A file that is not there yet is read as an empty one: the default comes back, no error.
        If Not File.Exists(sFileName) Then Return sWert

        Dim objInput As New StreamReader(sFileName, System.Text.Encoding.Default)
        objInput.BaseStream.Seek(0, SeekOrigin.Begin)

        Do While (objInput.Peek > -1)
            SReadIn = objInput.ReadLine
            If Not SReadIn = "" Then
                If Not SReadIn.Substring(0, 1) = ";" Then   ' Not a comment line
                    If SReadIn.Substring(0, 1) = "[" Then   ' Section marker
                        ' Drops the first and last character, so "[Filelist]" gives "Filelist".
                        ' Trailing spaces after the bracket would break the match.
                        SSectionName = SReadIn.Substring(1, SReadIn.Length - 2)
                        If SSectionName = sAbschnitt Then
                            Do While (objInput.Peek > -1)
                                SReadIn = objInput.ReadLine
                                ' A blank line ends the section, so the search stops without a
                                ' match and the default is kept.
                                If SReadIn = "" Then ' End of section
                                    IFound = True
                                    Exit Do
                                End If
                                If SReadIn.Substring(0, 1) = "[" Then ' New section marker
                                    IFound = True
                                    Exit Do
                                Else
                                    If Not SReadIn.Substring(0, 1) = ";" Then
                                        ' A non-comment line with no "=" gives -1 here, and the
                                        ' Substring below then throws into the handler.
                                        ISplitStringPos = CShort(SReadIn.IndexOf("="))
                                        SWorkIn = SReadIn.Substring(0, ISplitStringPos)
                                        If SWorkIn = sEintrag Then ' We found it
                                            ' For "frmBreite=640", ISplitStringPos is 9, so this
                                            ' takes 3 characters from index 10, which gives "640".
                                            SOutString = SReadIn.Substring(ISplitStringPos + 1, SReadIn.Length - ISplitStringPos - 1)
                                            sWert = SOutString
                                            IFound = True
                                            Exit Do
                                        End If
                                    End If
                                End If
                            Loop '~~~ .Peek > -1
                            ' Once the wanted section has been scanned, the outer loop ends,
                            ' whether or not the key was found.
                            If IFound = True Then
                                Exit Do
                            End If
                        End If ' SSectionName
                    End If ' [ = section marker
                End If
            End If
        Loop '~~~ .Peek > -1

        objInput.Close()
        Return sWert
        '------------------------------------------------------------------------------

oProfileString_GetMsg:
        ' After this message the function returns Nothing, because no Return is reached on this
        ' path.
        MsgBox("Error reading initializations file " & sIniDatei & vbCrLf & Err.Description, MsgBoxStyle.Critical, "Backup - Error reading initializations file ")
        bError = True
        If Not objInput Is Nothing Then
            objInput.Close()
        End If

    End Function

End Module
