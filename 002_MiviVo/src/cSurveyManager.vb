''' <summary>
''' Keeps the list of survey folders (display name, path, default flag) in one array that every
''' method reads or replaces. The constructor loads the language strings first, then fills the array
''' from SurveyFolders.txt in the data folder. If that file is missing, it builds default folders on
''' disk and saves them at once. If the file exists but cannot be parsed, the defaults are built in
''' memory only, and the file stays as it is until Save next rewrites it. Callers read or swap the
''' array, look up the default folder or a folder by display name, fill a combo box, and call Save
''' to persist changes.
''' </summary>
Public Class cSurveyManager

    Public Structure SurveyFolder
        Dim DisplayName As String
        Dim Path As String
        Dim IsDefault As Boolean
    End Structure

    ''' <summary>
    ''' The lookup methods use m_Folders.Length without a Nothing check, so they expect an array
    ''' here; Save and PopulateFoldersCombo also accept Nothing.
    ''' </summary>
    Private m_Folders() As SurveyFolder

    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property
    Public Sub New()
        ' Must run first, because CreateDefaults and Save read their header and message text from
        ' AppStrings.
        Me.PopulateString()

        Dim sFile As String = modMain.GetDataPath() & "SurveyFolders.txt"
        If Not My.Computer.FileSystem.FileExists(sFile) Then
            Me.CreateDefaults()
            ' Writing the defaults straight away lets the next start read them instead of building
            ' them again.
            Me.Save()
        Else
            If Not Me.ReadDefaults(sFile) Then
                ' The fallback is not saved, so the unreadable file stays on disk until some later
                ' Save overwrites it.
                Me.CreateDefaults()
            End If
        End If
    End Sub
    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage
        gobjStartLog.Entry("PopulateString Completed")

    End Sub
    ''' <summary>
    ''' Returns the live array rather than a copy, so a caller that edits its elements changes this
    ''' manager's list.
    ''' </summary>
    Public Function GetSurveyFolders() As SurveyFolder()
        Return m_Folders
    End Function
    ''' <summary>
    ''' Only replaces the array in memory; nothing reaches disk until Save is called.
    ''' </summary>
    Public Sub SetSurveyFolders(ByVal oFolders() As SurveyFolder)
        m_Folders = oFolders
    End Sub
    ''' <summary>
    ''' Expects a header line, then lines of "DisplayName|Path|IsDefault". A line with fewer than
    ''' three fields, or a last field CBool cannot parse, throws and returns False. With only the
    ''' header line (every folder removed), m_Folders is left empty and True is returned.
    ''' </summary>
    Private Function ReadDefaults(ByVal sFile As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(sFile) Then
                Dim sLine As String
                Using oFile As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(sFile, System.Text.Encoding.ASCII)

                'read the heading line
                sLine = oFile.ReadLine()

                ' Starts empty, so a file with only the header line gives zero folders; each data
                ' line then grows the array by one, so three lines give sizes 1, 2 and 3.
                m_Folders = New SurveyFolder() {}
                Dim nCounter As Integer = 0
                While oFile.EndOfStream = False
                    sLine = oFile.ReadLine()
                    nCounter += 1
                    ReDim Preserve m_Folders(nCounter - 1)
                    ' Example: "A|B|C:\x|True" splits into four fields, giving DisplayName "A|B",
                    ' Path "C:\x" and IsDefault True.
                    Dim Folders() As String = sLine.Split("|".ToCharArray())

                    ' The display name is every field before the last two, so it may hold "|".
                    m_Folders(nCounter - 1).DisplayName = String.Join("|", Folders, 0, Folders.Length - 2)
                    m_Folders(nCounter - 1).Path = Folders(Folders.Length - 2)
                    m_Folders(nCounter - 1).IsDefault = CBool(Folders(Folders.Length - 1))
                End While
                End Using

                ' Returning inside Using still disposes the reader.
                Return True
            End If
        Catch exError As Exception
            ' After a failure m_Folders may hold only some of the lines; the constructor then
            ' replaces it through CreateDefaults.
            gobjStartLog.Entry("Exception " & exError.Message)
        End Try
        ' Also reached when the file does not exist.
        Return False
    End Function
    Public Sub Save()
        Dim sFile As String = modMain.GetDataPath() & "SurveyFolders.txt"
        Dim oFile As System.IO.StreamWriter = Nothing

        Try

            If My.Computer.FileSystem.FileExists(sFile) Then
                ' The old file goes to the Recycle Bin rather than being deleted for good, and a
                ' dialog appears only if the delete fails.
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(sFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            End If

            oFile = My.Computer.FileSystem.OpenTextFileWriter(sFile, False)


            ' The header must come first, because ReadDefaults reads the first line and discards
            ' it.
            Dim sLine As String = AppStrings.SurveyFoldersHeader
            oFile.WriteLine(sLine)

            ' With no array, only the header is written, and reading that file back gives an empty
            ' list.
            If (Not m_Folders Is Nothing) Then
                For nLoop = 0 To (m_Folders.Length - 1)
                    ' The path may not contain "|", since ReadDefaults splits each line on it.
                    sLine = m_Folders(nLoop).DisplayName & "|"
                    sLine &= m_Folders(nLoop).Path & "|"
                    ' CStr of a Boolean gives "True" or "False", which CBool in ReadDefaults
                    ' parses back.
                    sLine &= CStr(m_Folders(nLoop).IsDefault)
                    oFile.WriteLine(sLine)
                Next
            End If

        Catch exError As Exception
        Finally
            If Not oFile Is Nothing Then
                ' Runs even when a write throws, so whatever lines were written before the error
                ' stay in the file.
                oFile.Flush()
                oFile.Close()
                oFile.Dispose()
            End If
        End Try

    End Sub
    Private Sub CreateDefaults()
        ' Leaves one blank slot; if neither folder exists afterwards, the array keeps that single
        ' entry with an empty name and path.
        ReDim m_Folders(0)
        ' Holds the index of the last filled slot, so the first folder found overwrites slot 0.
        Dim nIndex As Integer = -1
        Dim sPath As String = modMain.GetDataPath() & "Surveys\My Surveys"

        'create
        If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(sPath)
            Catch ex As Exception
                Dim sMsg As String = ex.Message
                sMsg &= vbCrLf & vbCrLf
                sMsg &= AppStrings.Msg6
                sMsg &= vbCrLf & AppStrings.Msg7
                ' A failed create is shown in a critical message box with two extra message lines;
                ' the existence check below then leaves this folder out.
                MsgBox(sMsg, MsgBoxStyle.Critical)
            End Try
        End If

        ' Listed only if the directory exists now, whether it was found or just created.
        If My.Computer.FileSystem.DirectoryExists(sPath) Then
            nIndex += 1
            ReDim Preserve m_Folders(nIndex)
            m_Folders(nIndex).DisplayName = "My Surveys"
            m_Folders(nIndex).Path = sPath
            m_Folders(nIndex).IsDefault = True
        End If


        'SAMPLES folder
        sPath = modMain.GetDataPath() & "Surveys\Samples"
        ' Sample files are copied only when the Samples folder is first created; an existing
        ' folder is listed as it is.
        If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(sPath)

                Dim sSource As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
                sSource &= "\Common Files\Velravel\PowerPackPro\Surveys\Samples"

                If My.Computer.FileSystem.DirectoryExists(sSource) Then
                    Dim dir As New System.IO.DirectoryInfo(sSource)
                    ' Copies only top-level files, without overwriting; any error is ignored, so a
                    ' partly filled folder is still listed if it exists.
                    For Each f As System.IO.FileInfo In dir.GetFiles
                        f.CopyTo(sPath & "\" & f.Name, False)
                    Next

                End If
            Catch ex As Exception
            End Try

        End If

        If My.Computer.FileSystem.DirectoryExists(sPath) Then
            nIndex += 1
            ReDim Preserve m_Folders(nIndex)
            ' Samples is never the default folder.
            m_Folders(nIndex).DisplayName = "Samples"
            m_Folders(nIndex).Path = sPath
            m_Folders(nIndex).IsDefault = False
        End If

    End Sub
    ''' <summary>
    ''' The first entry marked IsDefault wins, then the first entry. Nothing is returned only when
    ''' there are no folders.
    ''' </summary>
    Public Function GetDefaultFolderName() As String
        For nLoop = 0 To (m_Folders.Length - 1)
            If m_Folders(nLoop).IsDefault = True Then
                Return m_Folders(nLoop).DisplayName
            End If
        Next

        'if here then return the first one found
        If m_Folders.Length > 0 Then
            Return m_Folders(0).DisplayName
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same search order as GetDefaultFolderName, so the name and the path it returns
    ''' belong to the same entry.
    ''' </summary>
    Public Function GetDefaultFolderPath() As String
        For nLoop = 0 To (m_Folders.Length - 1)
            If m_Folders(nLoop).IsDefault = True Then
                Return m_Folders(nLoop).Path
            End If
        Next

        'if here then return the first one found
        If m_Folders.Length > 0 Then
            Return m_Folders(0).Path
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' The first entry with this display name wins. Unlike the default lookups, which return
    ''' Nothing, this returns String.Empty when nothing matches.
    ''' </summary>
    Public Function GetFolderPath(ByVal sDisplayName As String) As String
        For nLoop = 0 To (m_Folders.Length - 1)
            If m_Folders(nLoop).DisplayName = sDisplayName Then
                Return m_Folders(nLoop).Path
            End If
        Next

        Return String.Empty 'not found
    End Function
    Public Sub PopulateFoldersCombo(ByRef cboBox As System.Windows.Forms.ComboBox)
        With cboBox.Items
            .Clear()

            ' With no array, the combo is only cleared.
            If Not m_Folders Is Nothing Then
                For nLoop = 0 To (m_Folders.Length - 1)
                    .Add(m_Folders(nLoop).DisplayName)

                    ' If several entries are flagged as default, the last one stays selected; with
                    ' duplicate names, the combo selects the first matching item.
                    If m_Folders(nLoop).IsDefault = True Then
                        cboBox.SelectedItem = m_Folders(nLoop).DisplayName
                    End If
                Next
            End If
        End With
    End Sub

End Class
