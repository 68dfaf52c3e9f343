' Keeps a list of FTP server records in an array of structures. The list is loaded once from a
' pipe-separated text file in the data path when the object is built, and the whole file is
' rewritten after each add, update and delete. When the file is missing, the constructor seeds a
' single sample record and writes it. An unreadable or empty file also falls back to that sample
' record, in memory only. Lookups search by URL substring, by URL plus user name, or by exact
' server name, and hand out cFTPServer copies rather than the array itself.
#Region "Imports"
Imports LeoLanguage.cLanguage
#End Region


''' <summary>
''' Holds the server list in memory and mirrors it to FTPServers.txt in the data path. Every add,
''' update and delete rewrites the whole file, unless the file could not be read at startup.
''' </summary>
Public Class cFTPServerManager
    ''' <summary>
    ''' Grows one slot at a time with ReDim Preserve. After the constructor it is never Nothing,
    ''' because an empty or failed read is replaced by the sample record. Slots whose ServerName is
    ''' Nothing or empty are treated as deleted.
    ''' </summary>
    Private m_Servers() As FTPServer
    ''' <summary>
    ''' Set only in the constructor. When True, WriteDefaults throws on every call, so the file on
    ''' disk is never overwritten while this object lives.
    ''' </summary>
    Private m_bReadFailed As Boolean

    Public Structure FTPServer
        Dim ServerName As String
        Dim URL As String
        Dim Directory As String
        Dim UserName As String
        Dim Password As String
        Dim FileRetentionDays As Integer
        Dim FileCleanupOn As Boolean
        Dim SynchOnStartup As Boolean
        ''' <summary>
        ''' Port is not read from or written to the file, and is not copied to or from cFTPServer,
        ''' so it stays 0.
        ''' </summary>
        Dim Port As Long
    End Structure

    Public Sub New()
        Dim l_strFile As String

        l_strFile = GetFile()

        ' A missing file is the first-run case: the sample record is built and a write is tried,
        ' with any write error ignored so construction still succeeds.
        If My.Computer.FileSystem.FileExists(l_strFile) = False Then

            CreateDefaults()
            Try
                WriteDefaults(l_strFile)
            Catch ex As Exception
            End Try

        Else
            ' Rows parsed before an exception are thrown away by CreateDefaults below. A file
            ' holding only the header line reads successfully but leaves m_Servers Nothing, which
            ' the second test catches.
            m_bReadFailed = Not ReadDefaults(l_strFile)
            If m_bReadFailed Or (m_Servers Is Nothing) Then
                CreateDefaults()
            End If

        End If

    End Sub

    Public Function GetNameFromURL(ByVal sURL As String) As String

        ' Matching is by substring, so a short argument can hit a longer stored URL; for example
        ' "example" matches "files.example". The first match in array order wins. A Nothing or
        ' empty argument compares equal to String.Empty and returns empty at once.
        If sURL <> String.Empty Then
            If m_Servers Is Nothing = False Then
                For I As Integer = 0 To m_Servers.Length - 1
                    If m_Servers(I).URL IsNot Nothing AndAlso m_Servers(I).URL.Contains(sURL) Then
                        Return m_Servers(I).ServerName
                    End If
                Next
            End If
        End If

        'Return empty
        Return String.Empty

    End Function

    Public Function GetNameFromLogon(ByVal sURL As String, ByVal sUserName As String) As String

        ' Both arguments must be non-empty. The URL is matched by substring as in GetNameFromURL,
        ' and the user name must match exactly.
        If sURL <> String.Empty And sUserName <> String.Empty Then
            If m_Servers Is Nothing = False Then
                For I As Integer = 0 To m_Servers.Length - 1
                    If m_Servers(I).URL IsNot Nothing AndAlso m_Servers(I).URL.Contains(sURL) Then
                        If m_Servers(I).UserName = sUserName Then
                            Return m_Servers(I).ServerName
                        End If
                    End If
                Next
            End If
        End If

        'Return empty
        Return String.Empty
    End Function

    Public Function ServerCount() As Integer
        Dim l_iCount As Integer = 0

        If m_Servers Is Nothing = False Then
            For l_iIndex As Integer = 0 To m_Servers.Length - 1
                ' VB string comparison treats Nothing and "" as equal, so both cleared slots and
                ' slots with an empty name are left out of the count.
                If m_Servers(l_iIndex).ServerName <> Nothing Then
                    l_iCount = l_iCount + 1
                End If
            Next
        End If

        Return l_iCount

    End Function

    Private Function GetFile() As String
        Dim l_strFile As String

        ' The path is built by plain concatenation, so the data path must already end with a
        ' separator for the file to land inside that folder.
        l_strFile = GetDataPath() & "FTPServers.txt"

        Return l_strFile

    End Function

    Private Sub CreateDefaults()

        ' Replaces whatever the array held with exactly one record.
        ReDim m_Servers(0)
        m_Servers(0).URL = "files.example"
        m_Servers(0).Directory = "/"
        m_Servers(0).ServerName = "Demo"
        m_Servers(0).UserName = "sampleuser"
        m_Servers(0).Password = "PASSWORD_PLACEHOLDER"
        m_Servers(0).FileRetentionDays = 30
        m_Servers(0).FileCleanupOn = False
        m_Servers(0).SynchOnStartup = False

    End Sub

    Private Sub WriteDefaults(ByVal strFile As String)
        Dim sOutput As String
        Dim lCounter As Integer

        Try
            ' Throwing instead of returning lets UpdateServer and AddServer report the failure
            ' through their own catch blocks.
            If m_bReadFailed Then
                Throw New IO.IOException("FTPServers.txt could not be read and is left unchanged.")
            End If

            If My.Computer.FileSystem.FileExists(strFile) Then
                ' The old file goes to the recycle bin instead of being deleted outright. With
                ' OnlyErrorDialogs, a failure can show a dialog before the exception propagates.
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(strFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            End If

            Using l_objStreamWriter As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False)

            ' Fields are separated by "|". ReadDefaults takes a password that contains "|" whole; a
            ' "|" in any other value shifts the later columns when the file is read back. Port is
            ' not saved.
            sOutput = "ServerName|URL|Directory|UserName|Password|FileRetentionDays|FileCleanupOn|SynchOnStartup"
            l_objStreamWriter.WriteLine(sOutput)

            If m_Servers Is Nothing = False Then

                For lCounter = 0 To m_Servers.Length - 1
                    ' Uses the same Nothing-or-empty test as ServerCount, so deleted slots are
                    ' dropped from the file and disappear from the array on the next load.
                    If m_Servers(lCounter).ServerName <> Nothing Then
                        sOutput = m_Servers(lCounter).ServerName & "|"
                        sOutput = sOutput & m_Servers(lCounter).URL & "|"
                        sOutput = sOutput & m_Servers(lCounter).Directory & "|"
                        sOutput = sOutput & m_Servers(lCounter).UserName & "|"
                        sOutput = sOutput & Format(m_Servers(lCounter).Password) & "|"
                        ' Format writes the integer as digits and the Booleans as "True" or
                        ' "False", which CInt and CBool in ReadDefaults parse back.
                        sOutput = sOutput & Format(m_Servers(lCounter).FileRetentionDays) & "|"
                        sOutput = sOutput & Format(m_Servers(lCounter).FileCleanupOn) & "|"
                        sOutput = sOutput & Format(m_Servers(lCounter).SynchOnStartup)

                        l_objStreamWriter.WriteLine(sOutput)
                    End If
                Next lCounter

            End If
            l_objStreamWriter.Flush()
            l_objStreamWriter.Close()
            l_objStreamWriter.Dispose()
            End Using


        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Function ReadDefaults(ByVal strFile As String) As Boolean
        Dim l_objStreamReader As IO.StreamReader = Nothing
        Dim lCount As Integer
        Dim strTemp As String
        Dim asParts() As String

        Try

            If My.Computer.FileSystem.FileExists(strFile) Then

                l_objStreamReader = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.ASCII)

                ' The first line is the column header and is discarded.
                strTemp = l_objStreamReader.ReadLine

                lCount = 0
                ' Cleared so the read starts from an empty list. If the header is the only line,
                ' the loop never runs and m_Servers stays Nothing.
                m_Servers = Nothing
                Do While l_objStreamReader.EndOfStream = False
                    strTemp = l_objStreamReader.ReadLine
                    lCount = lCount + 1
                    ReDim Preserve m_Servers(lCount - 1)

                    ' A row with fewer than seven fields, including a blank line, makes an index
                    ' or count go out of range. The exception is caught below and the whole read
                    ' reports failure.
                    asParts = strTemp.Split("|"c)

                    m_Servers(lCount - 1).ServerName = asParts(0)
                    m_Servers(lCount - 1).URL = asParts(1)
                    m_Servers(lCount - 1).Directory = asParts(2)
                    m_Servers(lCount - 1).UserName = asParts(3)
                    ' The password is every field between the user name and the last three.
                    m_Servers(lCount - 1).Password = String.Join("|", asParts, 4, asParts.Length - 7)
                    ' For example, the row "A|h|/|u|p|q|30|True|False" splits into 9 parts. Join
                    ' takes 9 - 7 = 2 parts from index 4, giving "p|q", and the last three parts
                    ' give 30, True and False.
                    m_Servers(lCount - 1).FileRetentionDays = CInt(asParts(asParts.Length - 3))
                    m_Servers(lCount - 1).FileCleanupOn = CBool(asParts(asParts.Length - 2))
                    m_Servers(lCount - 1).SynchOnStartup = CBool(asParts(asParts.Length - 1))


                Loop

                ' Reaching this line means every row parsed; any conversion or indexing error
                ' jumps to the catch and ends at Return False.
                Return True

            End If

        Catch ex As Exception

        Finally
            ' Finally runs on both the True return and the failure path, so the reader is released
            ' either way.
            If l_objStreamReader Is Nothing = False Then
                l_objStreamReader.Close()
                l_objStreamReader.Dispose()
            End If

        End Try

        Return False

    End Function

    Public Function GetServer(ByVal ServerName As String) As cFTPServer
        ' Exact, first-match lookup that returns Nothing when no name matches. The result is a
        ' fresh object, so changes to it reach the list only through UpdateServer.
        For I As Integer = 0 To m_Servers.Length - 1
            If m_Servers(I).ServerName = ServerName Then
                Dim oServer As New cFTPServer(m_Servers(I).ServerName)
                oServer.URL = m_Servers(I).URL
                oServer.Directory = m_Servers(I).Directory
                oServer.UserName = m_Servers(I).UserName
                oServer.Password = m_Servers(I).Password
                oServer.FileRetentionDays = m_Servers(I).FileRetentionDays
                oServer.FileCleanupOn = m_Servers(I).FileCleanupOn
                oServer.SynchOnStartup = m_Servers(I).SynchOnStartup
                Return oServer
            End If
        Next
        Return Nothing
    End Function

    Public Function GetServers() As cFTPServer()
        ' When the array is present, the result has one element per slot. This includes slots
        ' cleared by DeleteServer, whose ServerName is Nothing.
        Dim aServers(0) As cFTPServer
        If m_Servers Is Nothing = False Then
            For I As Integer = 0 To m_Servers.Length - 1
                ReDim Preserve aServers(I)
                Dim oServer As New cFTPServer(m_Servers(I).ServerName)
                oServer.URL = m_Servers(I).URL
                oServer.UserName = m_Servers(I).UserName
                oServer.Directory = m_Servers(I).Directory
                oServer.Password = m_Servers(I).Password
                oServer.FileRetentionDays = m_Servers(I).FileRetentionDays
                oServer.FileCleanupOn = m_Servers(I).FileCleanupOn
                oServer.SynchOnStartup = m_Servers(I).SynchOnStartup

                aServers(I) = oServer
            Next
            Return aServers
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' sServerName selects the slot and oServer supplies the new values, so this can also rename a
    ''' server; only the first matching slot changes. The array is changed before the write. When
    ''' WriteDefaults throws, including every call after a failed startup read, the change stays in
    ''' memory while the method returns False.
    ''' </summary>
    Public Function UpdateServer(ByVal sServerName As String, ByRef oServer As cFTPServer) As Boolean
        Try
            For I As Integer = 0 To m_Servers.Length - 1
                If m_Servers(I).ServerName = sServerName Then
                    m_Servers(I).ServerName = oServer.ServerName
                    m_Servers(I).URL = oServer.URL
                    m_Servers(I).UserName = oServer.UserName
                    m_Servers(I).Password = oServer.Password
                    m_Servers(I).FileRetentionDays = oServer.FileRetentionDays
                    m_Servers(I).FileCleanupOn = oServer.FileCleanupOn
                    m_Servers(I).SynchOnStartup = oServer.SynchOnStartup
                    m_Servers(I).Directory = oServer.Directory

                    WriteDefaults(GetFile)

                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the index of the new slot, or -1 if anything throws. A failed write still leaves the
    ''' new slot in memory. Duplicate names are not checked, so GetServer will find the earlier one.
    ''' </summary>
    Public Function AddServer(ByVal oServer As cFTPServer) As Integer
        Try

            Dim lLen As Integer = 0
            If m_Servers Is Nothing = False Then

                'add blank line
                lLen = m_Servers.Length
            End If

            ReDim Preserve m_Servers(lLen)

            m_Servers(lLen).ServerName = oServer.ServerName
            m_Servers(lLen).URL = oServer.URL
            m_Servers(lLen).UserName = oServer.UserName
            m_Servers(lLen).Password = oServer.Password
            m_Servers(lLen).FileRetentionDays = oServer.FileRetentionDays
            m_Servers(lLen).Directory = oServer.Directory
            m_Servers(lLen).FileCleanupOn = oServer.FileCleanupOn
            m_Servers(lLen).SynchOnStartup = oServer.SynchOnStartup

            WriteDefaults(GetFile)

            Return lLen

        Catch ex As Exception

        End Try

        Return -1
    End Function

    Public Sub DeleteServer(ByVal sServerName As String)

        For l_iIndex As Integer = 0 To m_Servers.Length - 1
            If m_Servers(l_iIndex).ServerName = sServerName Then
                ' Every slot with the name is cleared, not just the first. Directory and the
                ' Boolean flags keep their values, but the cleared name alone makes counting and
                ' saving skip the slot. Assigning Nothing to FileRetentionDays sets it to 0.
                m_Servers(l_iIndex).ServerName = Nothing
                m_Servers(l_iIndex).URL = Nothing
                m_Servers(l_iIndex).UserName = Nothing
                m_Servers(l_iIndex).Password = Nothing
                m_Servers(l_iIndex).FileRetentionDays = Nothing
            End If
        Next l_iIndex

        Try
            ' Write errors are ignored, so a failed save leaves the deletion only in memory until
            ' the next successful write.
            WriteDefaults(GetFile)
        Catch ex As Exception
        End Try

    End Sub

End Class
