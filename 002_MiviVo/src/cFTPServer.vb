' Mirrors one FTP server's files into a local per-server folder and turns downloaded logger data
' files into surveys. The named constructor builds that folder with Processed, Failed and Status
' subfolders. Synchronize lists the server through GetFileListing, downloads each name
' FileDownloaded cannot match locally by size, may delete aged remote copies, and, when no
' background worker is passed, hands the folder to ProcessFiles. ProcessFile loads each .dat into
' a logger object and raises QueryFileExist, OpenSurvey or DownloadLoggerRequest so the host can
' find, open or create the survey. TestConnection and GetFileListing store network failures in
' CommsErrorDescription and CommsErrorRecommendation instead of throwing.
Imports System.Net
Imports System.Data
Imports System.IO
Public Class cFTPServer

    ''' <summary>
    ''' Names the local download subfolder and is what ToString returns. The value DEMO, in any
    ''' case, turns off remote cleanup and makes IsDemoFile match.
    ''' </summary>
    Private m_ServerName As String
    Private m_UserName As String
    Private m_Password As String
    Private m_URL As String
    ''' <summary>
    ''' Set to "/" by the named constructor. TestConnection overwrites it with the quoted path from
    ''' a successful PWD reply.
    ''' </summary>
    Private m_Directory As String
    Private m_Location As String
    ''' <summary>
    ''' Cleared to Nothing when TestConnection or GetFileListing succeeds, and set to the
    ''' exception's stack trace when they fail.
    ''' </summary>
    Private m_ErrMsg As String
    ''' <summary>
    ''' Age in days a remote file may reach before Synchronize deletes it from the server. It is
    ''' only read when FileCleanupOn is True.
    ''' </summary>
    Private m_FileRetentionDays As Integer
    Private m_FileCleanupOn As Boolean
    Private m_SynchOnStartup As Boolean
    ''' <summary>
    ''' Ends up as "&lt;data path&gt;FTP\&lt;server name&gt;". It stays Nothing if the FTP root
    ''' folder could not be created, and the three subfolder fields then stay Nothing as well.
    ''' </summary>
    Private m_DownloadFolder As String
    Private m_ProcessedFolder As String
    Private m_FailedFolder As String
    Private m_StatusFolder As String
    ''' <summary>
    ''' These two are cleared at the start of TestConnection and GetFileListing, and are filled only
    ''' from an exception caught in those methods.
    ''' </summary>
    Private m_CommsErrorDescription As String
    Private m_CommsErrorRecommendation As String
    ''' <summary>
    ''' Result of the last GetFileListing, one entry per accepted name, with FileDate and FileSize
    ''' filled in when the server answered. It is Nothing until that method first runs, and an empty
    ''' array after a failed listing.
    ''' </summary>
    Private m_Files() As cFileDescription

    Private m_appStrings As ApplicationStrings

    'Events
    Public Event FileFound(ByVal FileName As String)
    ''' <summary>
    ''' Both arguments are ByRef. The handler reports a match through bExists and may swap in the
    ''' stored survey, whose Folder, FileName and SurveyName ProcessFile then reads.
    ''' </summary>
    Public Event QueryFileExist(ByRef oSurvey As cSurveyDescription, ByRef bExists As Boolean)
    Public Event OpenSurvey(ByVal oSurvey As cSurveyDescription)
    ''' <summary>
    ''' Raised only when the user agrees to start a new survey. The logger's DownloadFile already
    ''' points at the local .dat file.
    ''' </summary>
    Public Event DownloadLoggerRequest(ByVal oLogger As ILogger)

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' Loads only the language strings. The server name and every folder path stay Nothing, so the
    ''' file-handling methods need the named constructor.
    ''' </summary>
    Public Sub New()
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage
    End Sub

    Public Overrides Function ToString() As String
        Return m_ServerName
    End Function

    ''' <summary>
    ''' Builds the folder tree one level at a time. Each level is attempted only if its parent
    ''' exists, so a failure shows one message box and leaves the deeper folder fields unset instead
    ''' of throwing. For example, a data path of "C:\Data\" and server "Site1" give
    ''' "C:\Data\FTP\Site1\Processed". GetDataPath's result is joined to "FTP" with no separator
    ''' added.
    ''' </summary>
    Public Sub New(ByVal ServerName As String)

        PopulateString()

        '*******************************************************************************************************
        'sets Server name
        '*******************************************************************************************************
        m_ServerName = ServerName
        '*******************************************************************************************************

        '*******************************************************************************************************
        'set Initial Directory to root
        '*******************************************************************************************************
        m_Directory = "/"
        '*******************************************************************************************************

        '*******************************************************************************************************
        'set up download folder
        '*******************************************************************************************************

        Dim sRoot As String = GetDataPath() & "FTP"

        'If downloads folder does not exist then create it.
        If Not My.Computer.FileSystem.DirectoryExists(sRoot) Then
            Try
                My.Computer.FileSystem.CreateDirectory(sRoot)
            Catch ex As Exception
                ' Construction goes on after this message. The existence checks below then skip
                ' the folders that depend on this one.
                MsgBox(AppStrings.FTPErrorDownloadsFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If

        'Get server specific downloads folder
        If My.Computer.FileSystem.DirectoryExists(sRoot) Then

            ' The server name is used as-is as a folder name, so it has to be a valid Windows path
            ' segment.
            m_DownloadFolder = sRoot & "\" & m_ServerName

            'If downloads folder does not exist then create it.
            If Not My.Computer.FileSystem.DirectoryExists(m_DownloadFolder) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(m_DownloadFolder)
                Catch ex As Exception
                    MsgBox(AppStrings.FTPErrorServerDownloadsFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If
        '*******************************************************************************************************

        '*******************************************************************************************************

        'Processed files folder
        '************************

        'Get sub folder for processed files
        If My.Computer.FileSystem.DirectoryExists(m_DownloadFolder) Then

            m_ProcessedFolder = m_DownloadFolder & "\" & "Processed"

            'If processed folder does not exist then create it.
            If Not My.Computer.FileSystem.DirectoryExists(m_ProcessedFolder) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(m_ProcessedFolder)
                Catch ex As Exception
                    MsgBox(AppStrings.FTPErrorProcessedFilesFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If

        'Failed files folder
        '************************

        'Get sub folder for failed files
        If My.Computer.FileSystem.DirectoryExists(m_DownloadFolder) Then

            m_FailedFolder = m_DownloadFolder & "\" & "Failed"

            'If failed folder does not exist then create it.
            If Not My.Computer.FileSystem.DirectoryExists(m_FailedFolder) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(m_FailedFolder)
                Catch ex As Exception
                    MsgBox(AppStrings.FTPErrorFailedFilesFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If

        'Status files folder
        '************************

        'Get sub folder for Status files
        If My.Computer.FileSystem.DirectoryExists(m_DownloadFolder) Then

            m_StatusFolder = m_DownloadFolder & "\" & "Status"

            'If status folder does not exist then create it.
            If Not My.Computer.FileSystem.DirectoryExists(m_StatusFolder) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(m_StatusFolder)
                Catch ex As Exception
                    MsgBox(AppStrings.FTPErrorStatusFilesFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If

        '*******************************************************************************************************

    End Sub

    Public ReadOnly Property Files() As cFileDescription()
        Get
            Return m_Files
        End Get
    End Property

    Public Property Directory() As String
        Get
            Return m_Directory
        End Get
        Set(ByVal Value As String)
            m_Directory = Value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return m_Location
        End Get
        Set(ByVal Value As String)
            m_Location = Value
        End Set
    End Property

    Public Property FileRetentionDays() As Integer
        Get
            Return m_FileRetentionDays
        End Get
        Set(ByVal Value As Integer)
            m_FileRetentionDays = Value
        End Set
    End Property

    Public Property FileCleanupOn() As Boolean
        Get
            Return m_FileCleanupOn
        End Get
        Set(ByVal Value As Boolean)
            m_FileCleanupOn = Value
        End Set
    End Property

    Public Property SynchOnStartup() As Boolean
        Get
            Return m_SynchOnStartup
        End Get
        Set(ByVal Value As Boolean)
            m_SynchOnStartup = Value
        End Set
    End Property

    Public Property CommsErrorDescription() As String
        Get
            Return m_CommsErrorDescription
        End Get
        Set(ByVal Value As String)
            m_CommsErrorDescription = Value
        End Set
    End Property

    Public Property CommsErrorRecommendation() As String
        Get
            Return m_CommsErrorRecommendation
        End Get
        Set(ByVal Value As String)
            m_CommsErrorRecommendation = Value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Return m_ServerName
        End Get
        Set(ByVal Value As String)
            m_ServerName = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal Value As String)
            m_URL = Value
        End Set
    End Property

    Public Sub CleanseURL()
        If UCase(Left(m_URL, 6)) = "FTP://" Then
            m_URL = m_URL.Substring(6, m_URL.Length - 6)
        End If
    End Sub

    ''' <summary>
    ''' Sends PWD and counts the connection as good only when the reply code is 257. KeepAlive is
    ''' off, so the control connection is not kept for later requests. The response is closed after
    ''' the Try block on both the success path and the failure path.
    ''' </summary>
    Public Function TestConnection() As Boolean

        Dim bSuccess As Boolean = False
        Dim sCurrentFolder() As String

        m_CommsErrorDescription = String.Empty
        m_CommsErrorRecommendation = String.Empty

        Dim response As FtpWebResponse = Nothing
        Dim responseStream As Stream = Nothing
        Dim reader As StreamReader = Nothing

        Try
            'Get the FTP server current directory.
            Dim serverUrl As String = "FTP://" & m_URL
            If Not serverUrl.EndsWith("/") Then serverUrl &= "/"

            Dim uri As New Uri(serverUrl)

            Dim oFTPRequest As FtpWebRequest
            oFTPRequest = CType(WebRequest.Create(uri), FtpWebRequest)
            oFTPRequest.KeepAlive = False
            oFTPRequest.Method = "PWD"
            oFTPRequest.Credentials = New NetworkCredential(m_UserName, m_Password)

            response = CType(oFTPRequest.GetResponse(), FtpWebResponse)

            Dim size As String = String.Empty
            ' The numeric status code is turned into text so it can be compared with "257".
            Dim sCode As String = CStr(CInt(response.StatusCode))

            If sCode = "257" Then
                size = response.StatusDescription
                ' A reply such as 257 "/data" is current directory splits on the double quote into
                ' three parts, and the middle part is the path. If the reply holds any other
                ' number of quotes, Directory is left unchanged but the test still succeeds.
                sCurrentFolder = size.Split(Chr(34))
                If sCurrentFolder.Length = 3 Then
                    m_Directory = sCurrentFolder(1)
                End If
                m_ErrMsg = Nothing
                bSuccess = True
            Else
                m_ErrMsg = size
                bSuccess = False
            End If

        Catch ex As Exception
            m_CommsErrorDescription = ex.Message
            m_CommsErrorRecommendation = GetRecommendation(ex)
            m_ErrMsg = ex.StackTrace
            bSuccess = False
        End Try

        If response IsNot Nothing Then
            response.Close()
        End If

        Return bSuccess

    End Function

    ''' <summary>
    ''' Progress is reported as 25 after the listing, 25 to 50 across the downloads, 50 after
    ''' downloads and 75 after cleanup. Cancellation is checked after each download and before each
    ''' deletion. With a worker present, ProcessFiles and the failure message are both skipped and
    ''' left to the caller.
    ''' </summary>
    Public Sub Synchronize(Optional ByVal oWorker As System.ComponentModel.BackgroundWorker = Nothing)

        If GetFileListing() Then

            If oWorker IsNot Nothing Then oWorker.ReportProgress(25)

            For i As Integer = 0 To m_Files.Length - 1
                If Not FileDownloaded(m_Files(i)) Then
                    DownloadFile(m_Files(i).FileName, m_Files(i).FileDate)
                End If
                If oWorker IsNot Nothing Then
                    If oWorker.CancellationPending Then Exit For
                    ' For example, with 4 files, after the second file this computes 25 + 25 * 0.5
                    ' = 37.5, which converts to 38.
                    oWorker.ReportProgress(CType(25 + 25 * CSng((i + 1) / m_Files.Length), Int32))
                End If
            Next i

            If oWorker IsNot Nothing Then oWorker.ReportProgress(50)
            Application.DoEvents()

            ' Only files already held locally, in any of the four folders with a matching size,
            ' are deleted from the server. A server named DEMO is never cleaned.
            If m_FileCleanupOn And m_ServerName.ToUpper <> "DEMO" Then

                For i As Integer = 0 To m_Files.Length - 1

                    If oWorker IsNot Nothing Then
                        If oWorker.CancellationPending Then
                            Exit For
                        End If
                    End If

                    If FileDownloaded(m_Files(i)) Then
                        ' DateDiff counts day boundaries crossed, not whole 24-hour periods. A
                        ' file dated 23:00 on one day and checked at 01:00 two days later counts
                        ' as 2 days, so a retention of 1 deletes it. A retention of 0 deletes a
                        ' file from the next day on.
                        If DateDiff(DateInterval.Day, m_Files(i).FileDate, Date.Now) > m_FileRetentionDays Then
                            DeleteFile(m_Files(i).FileName)
                        End If
                    End If
                Next i

            End If

            If oWorker IsNot Nothing Then oWorker.ReportProgress(75)
            Application.DoEvents()

            If oWorker Is Nothing Then
                ProcessFiles()
            End If

        Else
            ' The message is shown only for an interactive call, never from a background worker
            ' run.
            If oWorker Is Nothing Then
                Dim sMsg As String
                sMsg = AppStrings.FTPSynchErrorMessage1 & " """ & m_ServerName & """."
                sMsg &= vbNewLine & vbNewLine & AppStrings.FTPSynchErrorMessage2 & ". "
                sMsg &= AppStrings.FTPSynchErrorMessage3 & "."
                MsgBox(sMsg, MsgBoxStyle.Exclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes every file in the download folder and runs ProcessFile on it. The file is then
    ''' archived to Processed on success or to Failed otherwise. Files that IsDemoFile matches are
    ''' deleted instead.
    ''' </summary>
    Public Sub ProcessFiles()

        'get sorted list of files
        Dim iFile As Integer = 0

        Dim iFileCount As Integer = My.Computer.FileSystem.GetFiles(m_DownloadFolder).Count
        ' The array is sized from one GetFiles call and filled from a second one. An empty folder
        ' gives a zero-length array, and the loops do nothing.
        Dim sFiles(iFileCount - 1) As String

        Dim sFile As String
        Dim oFile As IO.FileInfo
        Dim sSubFolder As String

        For Each foundFile As String In My.Computer.FileSystem.GetFiles(m_DownloadFolder)
            sFiles(iFile) = foundFile
            iFile += 1
        Next
        ' Handles the files in the reverse of the order GetFiles returned them.
        Array.Reverse(sFiles)

        iFile = 0
        For Each sFile In sFiles
            iFile += 1
            oFile = My.Computer.FileSystem.GetFileInfo(sFile)
            sSubFolder = String.Empty
            If ProcessFile(oFile.Name) Then
                'if file is processed and is a demo file then delete it, else move file to processed folder
                If IsDemoFile(oFile.Name) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(oFile.FullName)
                    Catch ex As Exception

                    End Try
                Else
                    sSubFolder = m_ProcessedFolder & "\" & oFile.Name
                End If

            Else
                'if file is not processed and is a demo file then delete it
                If IsDemoFile(oFile.Name) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(oFile.FullName)
                    Catch ex As Exception

                    End Try
                    'else move file to failed folder
                Else
                    sSubFolder = m_FailedFolder & "\" & oFile.Name
                End If
            End If

            ' ProcessFile may already have moved the file (.txt to Status, unknown types to
            ' Failed) or deleted it (a declined new survey). The existence check stops a second
            ' move in those cases.
            If My.Computer.FileSystem.FileExists(sFile) And sSubFolder <> String.Empty Then
                'move file
                Try
                    ' MoveFile does not overwrite. If the target already holds that name, the
                    ' error is ignored and the file stays in the download folder, where
                    ' FileDownloaded still finds it.
                    My.Computer.FileSystem.MoveFile(sFile, sSubFolder)
                Catch ex As Exception

                End Try
            End If

        Next

    End Sub

    ''' <summary>
    ''' The parameter is a bare file name inside the download folder. The function returns False
    ''' unless one of the branches below sets it to True, and the caller uses that result to choose
    ''' between Processed and Failed.
    ''' </summary>
    Private Function ProcessFile(ByVal sFile As String) As Boolean
        Dim sCommand As String
        Dim sFileName As String

        sCommand = Left(sFile, 6)
        sFileName = sFile
        sFile = m_DownloadFolder & "\" & sFile

        'check file type
        If LCase(Right(sFile, 4)) = ".dat" Then
            Dim oLogger As ILogger = Nothing

            'Load file into logger object
            Select Case Left(Right(sFile, 5), 1)
                Case 1
                    Dim oMini3 As New cLogger("", "", 1, AppStrings)
                    ' oLogger is set only when the file parses. Otherwise ProcessFile returns
                    ' False and the caller moves the file to Failed.
                    If oMini3.RefreshStatusFromFile(sFile) Then
                        oLogger = oMini3
                    End If
                Case 2
                    Dim oSPP As New cSPP("", "")
                    If oSPP.RefreshStatusFromFile(sFile) Then
                        oLogger = oSPP
                    End If
                Case 3
                    Dim oMax2 As New cSPMax2("", "")
                    If oMax2.RefreshStatusFromFile(sFile) Then
                        oLogger = oMax2
                        ' This class's name is replaced by a fixed label followed by the serial
                        ' number. That label is what the new-survey prompt below shows.
                        oLogger.LoggerName = "SPC Pro " & oLogger.SerialNumber
                    End If

            End Select

            If oLogger IsNot Nothing Then
                oLogger.DownloadMode = LoggerDownloadMode.FTPSite
                ' A probe survey that carries only type, serial and start time, which is what the
                ' QueryFileExist handler has to match on.
                Dim oSurvey As cSurveyDescription = New cSurveyDescription("")
                oSurvey.LoggerType = LoggerTypeText(oLogger.LoggerType)
                oSurvey.LoggerSerial = oLogger.SerialNumber
                oSurvey.StartDate = oLogger.StartTime
                'search to see if we already have survey for this logger
                Dim bExists As Boolean = False
                ' The handler may replace oSurvey. When bExists is True but oSurvey comes back as
                ' Nothing, neither branch below runs and the file ends up in Failed.
                RaiseEvent QueryFileExist(oSurvey, bExists)
                If bExists Then
                    If oSurvey IsNot Nothing Then
                        'survey file found check if any new files
                        Try

                            'get last file downloaded from this logger
                            Dim sFileSeq As String
                            Dim lastFileNum As Int64
                            Dim lastFileSession As Int32
                            Dim sProcessedFile As String
                            Dim nProcessedFileNum As Int64
                            Dim nProcessedFileSession As Int32
                            Dim lastProcessedFileNum As Int64
                            Dim lastProcessedFileSession As Int32
                            Dim sProcessedCommand As String

                            'Filename as follows
                            'nnnnnn_xxxx_x.dat
                            '----------------------------------------------------
                            'nnnnnn =logger number
                            '_
                            'xxxx =  file sequence number
                            '_
                            'x =  session
                            sFileSeq = Mid(sFileName, 8, 4)

                            ' The four characters after the first underscore are read as hex.
                            ' "123456_00A1_2.dat" gives sequence 0x00A1 = 161 and session 2.
                            lastFileNum = Convert.ToInt64(sFileSeq, 16)
                            lastFileSession = Val(Left(Right(sFile, 5), 1))

                            'look for the file in processed folder with the highest sequence number
                            lastProcessedFileNum = 0
                            lastProcessedFileSession = 0
                            ' Scans Processed for files with the same first six characters and
                            ' keeps the highest sequence found, together with that file's session.
                            ' Names that fail to parse are skipped by the inner Catch.
                            For Each sProcessedFile In My.Computer.FileSystem.GetFiles(m_ProcessedFolder)
                                Try
                                    sProcessedCommand = My.Computer.FileSystem.GetName(sProcessedFile)
                                    If Left(sProcessedCommand, 6) = Left(sFileName, 6) Then
                                        sFileSeq = Mid(sProcessedCommand, 8, 4)
                                        nProcessedFileNum = Convert.ToInt64(sFileSeq, 16)
                                        nProcessedFileSession = Val(Left(Right(sProcessedFile, 5), 1))
                                        If nProcessedFileNum > lastProcessedFileNum Then
                                            lastProcessedFileNum = nProcessedFileNum
                                            lastProcessedFileSession = nProcessedFileSession
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            Next

                            ' The file is treated as new if its sequence is higher, or if its
                            ' session differs from the highest processed file's nonzero session.
                            ' For example, with processed 00A1 session 1, incoming 00A1 session 2
                            ' gives 161 > 161 as False, but 2 <> 1 and 1 > 0, so it is taken as
                            ' new. With no processed file for this logger, any sequence above 0 is
                            ' new.
                            If lastFileNum > lastProcessedFileNum Or _
                            (lastFileSession <> lastProcessedFileSession And lastProcessedFileSession > 0) Then
                                'file is new so copy to logger file
                                oLogger.DownloadFile = sFile
                                ' Writes the logger data into the existing survey file at Folder &
                                ' FileName, then offers to open that survey.
                                oLogger.DownloadFromFile(oSurvey.Folder & oSurvey.FileName)
                                If MsgBox(AppStrings.FTPSurveyUpdateMessage1 & " '" & oSurvey.SurveyName & "' " & AppStrings.FTPSurveyUpdateMessage2 & "." + vbNewLine & AppStrings.FTPSurveyUpdateMessage3, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    RaiseEvent OpenSurvey(oSurvey)
                                End If
                            End If
                            ' Set even when nothing was new, so a duplicate file is still archived
                            ' to Processed rather than Failed. Any exception above skips this line
                            ' and sends the file to Failed.
                            ProcessFile = True
                        Catch ex As Exception

                        End Try
                    End If

                End If
                ' This branch offers to create a new survey for a logger that has no survey yet.
                If Not bExists Then
                    Select Case MsgBox(AppStrings.FTPNewSurveyMessage1 & " '" & oLogger.LoggerName & "' " & _
                    AppStrings.FTPNewSurveyMessage2 & " " & m_ServerName & "." + vbNewLine + vbNewLine + _
                    AppStrings.FTPNewSurveyMessage3, MsgBoxStyle.Question Or _
                    MsgBoxStyle.YesNo)
                        Case MsgBoxResult.Yes
                            oLogger.DownloadFile = sFile
                            RaiseEvent DownloadLoggerRequest(oLogger)
                            ProcessFile = True
                        ' Declining deletes the local copy. Because it then no longer exists
                        ' anywhere locally, the next Synchronize downloads it again and repeats
                        ' the question.
                        Case Else
                            Try
                                My.Computer.FileSystem.DeleteFile(sFile)
                            Catch ex As Exception

                            End Try
                    End Select

                End If
            End If
        ElseIf LCase(Right(sFile, 4)) = ".txt" Then
            Try
                ' Status reports are moved here and later read by GetRENLABEXStatusReport. If a
                ' file with the same name is already in Status, the move fails, the function
                ' returns False and the caller tries Failed.
                My.Computer.FileSystem.MoveFile(sFile, m_StatusFolder & "\" & sFileName)
                ProcessFile = True
            Catch ex As Exception
                ProcessFile = False
            End Try

        Else

            'Unknown file type: move it to the failed folder
            Try
                ' Unknown types are moved here, and the function returns False. The caller's
                ' existence check then finds nothing left to move.
                My.Computer.FileSystem.MoveFile(sFile, m_FailedFolder & "\" & sFileName)
            Catch ex As Exception

            End Try

        End If

    End Function

    ''' <summary>
    ''' Sends DELE for one file in the server directory. The result is True only when the reply text
    ''' starts with "250". Any exception gives False.
    ''' </summary>
    Public Function DeleteFile(ByVal sFileName As String) As Boolean

        Try
            Dim sUrl As String
            Dim uri As Uri
            Dim request As WebRequest
            Dim response As FtpWebResponse

            sUrl = "FTP://" & m_URL
            If Not sUrl.EndsWith("/") Then
                sUrl &= "/"
            End If
            sUrl &= sFileName

            uri = New Uri(sUrl)

            request = WebRequest.Create(sUrl)
            request.Method = "DELE"
            request.Credentials = New NetworkCredential(m_UserName, m_Password)

            response = CType(request.GetResponse(), FtpWebResponse)
            Dim sStatus As String = response.StatusDescription
            response.Close()
            If sStatus.StartsWith("250") Then
                DeleteFile = True
                Exit Function
            End If

        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Accepts names with an underscore as the 7th and 12th characters and a first six that parse
    ''' as a Long. For example, "123456_00A1_2.dat" passes and "12345A_00A1_2.dat" fails. Names that
    ''' IsPlainFileName rejects never reach these checks.
    ''' </summary>
    Private Function FileNameCheck(ByVal sFileName As String) As Boolean
        'Any file that is named as follows will be acceptable
        'nnnnnn_xxxx_y
        '----------------------------------------------------
        'nnnnnn Logger number
        '_
        'xxxx file sequence number
        '_
        'y rest

        Dim sLoggerNum As String
        Dim sFileNum As String
        Dim nLoggerNum As Long
        Dim sRest As String

        If Not IsPlainFileName(sFileName) Then
            Return False
        End If

        sLoggerNum = Left(sFileName, 6)
        ' Despite their names, sFileNum and sRest hold the two separator characters, not the
        ' sequence or the rest of the name.
        sFileNum = Mid(sFileName, 7, 1)
        sRest = Mid(sFileName, 12, 1)

        If sFileNum = "_" And sRest = "_" Then
            ' Long.TryParse with default styles also allows a leading sign or surrounding spaces
            ' in those six characters.
            Dim bIsNum As Boolean = Long.TryParse(sLoggerNum, nLoggerNum)
            If bIsNum Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' A file counts as downloaded when a local copy has exactly the size the SIZE command
    ''' reported. The download folder is checked first, then Processed for .dat or Status for .txt,
    ''' then Failed. A copy whose size differs makes this return False, so Synchronize downloads the
    ''' file again over the copy in the download folder.
    ''' </summary>
    Public Function FileDownloaded(ByVal oFile As cFileDescription) As Boolean
        'Check if File exists in Main folder
        Dim sFile As String
        Dim ofileInfo As FileInfo
        sFile = m_DownloadFolder & "\" & oFile.FileName

        If My.Computer.FileSystem.FileExists(sFile) Then
            ofileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
            If ofileInfo.Length = oFile.FileSize Then
                Return True
            End If
        End If

        If LCase(Right(oFile.FileName, 4)) = ".dat" Then
            'Check if file exists in processed folder
            sFile = m_ProcessedFolder & "\" & oFile.FileName

            If My.Computer.FileSystem.FileExists(sFile) Then
                ofileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
                If ofileInfo.Length = oFile.FileSize Then
                    Return True
                End If
            End If
        ElseIf LCase(Right(oFile.FileName, 4)) = ".txt" Then

            'Check if file exists in status folder
            sFile = m_StatusFolder & "\" & oFile.FileName

            If My.Computer.FileSystem.FileExists(sFile) Then
                ofileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
                If ofileInfo.Length = oFile.FileSize Then
                    Return True
                End If
            End If
        End If

        'Check if file exists in failed folder
        sFile = m_FailedFolder & "\" & oFile.FileName

        If My.Computer.FileSystem.FileExists(sFile) Then
            ofileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
            If ofileInfo.Length = oFile.FileSize Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps LoggerType values to display text. The USB and Bluetooth variants share one label, and
    ''' unknown values get the localized unknown-type text.
    ''' </summary>
    Public Function LoggerTypeText(ByVal nLoggerType As Integer) As String
        Select Case nLoggerType
            Case LoggerType.SPCMiniUSB
                Return "SPC Mini"
            Case LoggerType.SPCMiniBluetooth
                Return "SPC Mini"
            Case LoggerType.SPCPro
                Return "SPC Pro"
            Case LoggerType.SPCPulse
                Return "SPC Pulse"
            Case Else
                Return AppStrings.FTPUnknownLoggerType
        End Select
    End Function

    ''' <summary>
    ''' Uses the same digit codes that ProcessFile reads from the character before ".dat".
    ''' </summary>
    Public Function FileLoggerTypeText(ByVal nLoggerType As Integer) As String
        Select Case nLoggerType
            Case 1
                Return "SPC Mini"
            Case 2
                Return "SPC Pulse"
            Case 3
                Return "SPC Pro"
            Case Else
                Return AppStrings.FTPUnknownLoggerType
        End Select
    End Function

    ''' <summary>
    ''' Fetches one file into memory and writes it over any same-named file in the download folder.
    ''' The local timestamp is then set to the server date so cleanup age matches the server.
    ''' Nothing is written if the download throws, and the method returns False.
    ''' </summary>
    Public Function DownloadFile(ByVal sFileName As String, ByVal sFileDate As Date) As Boolean

        Try

            Dim wc As WebClient
            Dim dTimeOut As Date
            Dim uri As Uri
            Dim ofileInfo As FileInfo
            Dim sURL As String = "FTP://" & m_URL

            ' Rejects names holding path characters, ".", or "..", so a listed name cannot point
            ' the local path at another folder.
            If Not IsPlainFileName(sFileName) Then
                Return False
            End If

            If Not sURL.EndsWith("/") Then
                sURL &= "/"
            End If
            wc = New WebClient
            wc.Credentials = New NetworkCredential(m_UserName, m_Password)
            wc.BaseAddress = sURL
            uri = New Uri(sURL & sFileName)
            dTimeOut = DateAdd(DateInterval.Second, 10, Date.Now)
            Do While wc.IsBusy
                Application.DoEvents()
                If Date.Compare(Date.Now, dTimeOut) > 0 Then
                    Exit Do
                End If
            Loop
            Dim sFilePath As String = m_DownloadFolder & "\" & sFileName
            ' WriteAllBytes with append False replaces any earlier partial or stale copy.
            My.Computer.FileSystem.WriteAllBytes(sFilePath, wc.DownloadData(uri), False)
            ofileInfo = My.Computer.FileSystem.GetFileInfo(sFilePath)
            ofileInfo.LastWriteTime = sFileDate
            DownloadFile = True
        Catch ex As Exception
            DownloadFile = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one row per .txt file in Status to the given table, which must have Serial, Sequence,
    ''' TimeStamp, TransferTime, TransferInterval, Power and Logger columns. The name gives serial,
    ''' hex sequence and a yyMMddHHmmss stamp at characters 12 to 23. The body gives the rest.
    ''' </summary>
    Public Sub GetRENLABEXStatusReport(ByVal oDataTable As DataTable)
        Dim oFileInfo As FileInfo
        Dim sFile As String
        Dim sFileName As String
        Dim sText As String
        Dim nIndex As Integer
        Dim nSequence As Int64
        Dim dDate As DateTime
        Dim dr As DataRow
        Dim s As String
        Dim sTransferTime As String
        Dim sTransferInterval As String
        Dim data As String

        If My.Computer.FileSystem.DirectoryExists(m_StatusFolder) Then
            'process file
            For Each sFile In My.Computer.FileSystem.GetFiles(m_StatusFolder)
                oFileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
                sFileName = oFileInfo.Name
                ' The extension test is case-sensitive here, unlike in ProcessFile.
                If sFile.EndsWith(".txt") Then
                    Try
                        sText = My.Computer.FileSystem.ReadAllText(sFile)
                        ' The row is added before parsing, so a file that throws part-way still
                        ' leaves a row with the columns filled so far.
                        dr = oDataTable.Rows.Add()
                        dr("Serial") = sFileName.Substring(0, 6)
                        ' Characters 7 to 10 are hex, so "00A1" is stored as "161".
                        nSequence = Long.Parse(sFileName.Substring(7, 4), System.Globalization.NumberStyles.HexNumber)
                        dr("Sequence") = nSequence.ToString
                        dDate = Nothing
                        ' "20" is put in front of the two-digit year to build "20yy-MM-dd
                        ' HH:mm:ss". TimeStamp stays empty if that does not parse.
                        s = "20" & sFileName.Substring(12, 2) & "-" & sFileName.Substring(14, 2) & "-" & sFileName.Substring(16, 2)
                        s = s & " " & sFileName.Substring(18, 2) & ":" & sFileName.Substring(20, 2) & ":" & sFileName.Substring(22, 2)
                        If Date.TryParse(s, dDate) Then
                            dr("TimeStamp") = dDate.ToString
                        End If
                        nIndex = sText.IndexOf("Transfer time:")
                        If nIndex > -1 Then
                            ' "Transfer time:" is 14 characters. The offset of 15 also skips the
                            ' following space, and the next five characters are taken.
                            sTransferTime = sText.Substring(nIndex + 15, 5)
                            dr("TransferTime") = sTransferTime
                        End If
                        nIndex = sText.IndexOf("Transfer interval:")
                        If nIndex > -1 Then
                            ' "Transfer interval:" is 18 characters plus a space. The value runs
                            ' from there up to the next "Date" and is stored only when "Date"
                            ' follows.
                            sTransferInterval = sText.Substring(nIndex + 19, Len(sText) - nIndex - 19)
                            nIndex = sTransferInterval.IndexOf("Date")
                            If nIndex > -1 Then
                                sTransferInterval = sTransferInterval.Substring(0, nIndex)
                                dr("TransferInterval") = sTransferInterval
                            End If
                        End If
                        ' Power is the text from 21 characters past "Serial" up to and including
                        ' the first "connected", trimmed.
                        nIndex = sText.IndexOf("connected")
                        If nIndex > -1 Then
                            s = sText.Substring(0, nIndex + 9)
                            nIndex = s.IndexOf("Serial")
                            If nIndex > -1 Then
                                nIndex += 21
                                s = s.Substring(nIndex, s.Length - nIndex)
                                s = s.Trim()
                                dr("Power") = s

                                ' Logger is the text after the first place the Power text appears,
                                ' up to the next "Transfer", trimmed. With no later "Transfer",
                                ' Substring throws and the row keeps only the earlier columns.
                                nIndex = sText.IndexOf(s)
                                nIndex = nIndex + s.Length
                                data = sText.Substring(nIndex, sText.Length - nIndex)
                                nIndex = data.IndexOf("Transfer")
                                data = data.Substring(0, nIndex)
                                data = data.Trim()
                                dr("Logger") = data

                            End If


                        End If


                    Catch ex As Exception

                    End Try

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists names with NLST and keeps those that pass FileNameCheck, raising FileFound for each.
    ''' It then sends one MDTM and one SIZE request per file. A failure on a single file leaves that
    ''' file's date or size unset but does not fail the listing.
    ''' </summary>
    Public Function GetFileListing() As Boolean
        'This function connects to an FTP resource
        'Get the FTP server directory listing.

        Dim bSuccess As Boolean

        m_CommsErrorDescription = String.Empty
        m_CommsErrorRecommendation = String.Empty

        Dim iCount As Integer = -1

        ' Reset first so a failed call never leaves the previous listing in place.
        m_Files = {}
        Dim credentials As ICredentials = New NetworkCredential(m_UserName, m_Password)

        ' A malformed URL throws in this outer block. The method then returns False without
        ' setting the error properties.
        Try
            Dim serverUrl As String = "FTP://" & m_URL
            If Not serverUrl.EndsWith("/") Then serverUrl &= "/"

            Dim uri As New Uri(serverUrl)

            Dim oFTPRequest As WebRequest

            oFTPRequest = WebRequest.Create(uri)
            oFTPRequest.Method = "NLST"
            oFTPRequest.Credentials = credentials

            Try
                Dim ftpResponse As FtpWebResponse =
                CType(oFTPRequest.GetResponse(), FtpWebResponse)
                Dim responseStream As Stream = ftpResponse.GetResponseStream
                Dim reader As New StreamReader(responseStream, System.Text.Encoding.UTF8)
                'Add files to List
                Dim sLine As String = String.Empty

                Do While Not reader.EndOfStream
                    sLine = reader.ReadLine

                    If sLine <> String.Empty Then
                        If FileNameCheck(sLine) Then
                            iCount += 1
                            ' The array grows by one for each accepted name. iCount starts at -1,
                            ' so the first name gives a length of 1.
                            ReDim Preserve m_Files(iCount)
                            Dim oFile As New cFileDescription
                            oFile.FileName = sLine
                            m_Files(iCount) = oFile
                            RaiseEvent FileFound(sLine)
                        End If
                    End If
                Loop
                reader.Close()
                ftpResponse.Close()


                'Get File Dates
                Dim i As Integer 'file
                For i = 0 To m_Files.Length - 1
                    Try
                        ' Resolving a relative name against the base URI keeps the directory only
                        ' because of the trailing "/" added above. Without it, the last path
                        ' segment would be replaced.
                        Dim uriFileDate As New Uri(uri, m_Files(i).FileName)
                        oFTPRequest = WebRequest.Create(uriFileDate)
                        oFTPRequest.Method = "MDTM"
                        oFTPRequest.Credentials = credentials
                        ftpResponse = CType(oFTPRequest.GetResponse(), FtpWebResponse)

                        If ftpResponse.StatusDescription <> Nothing Then
                            ' A reply of the form "213 YYYYMMDDhhmmss" is rebuilt as "YYYY-MM-DD
                            ' hh:mm:ss" before parsing.
                            If Left(ftpResponse.StatusDescription, 3) = "213" Then
                                Dim sDateTime As String
                                sDateTime = Mid(ftpResponse.StatusDescription, 5, 4) & "-" & Mid(ftpResponse.StatusDescription, 9, 2) & "-" & Mid(ftpResponse.StatusDescription, 11, 2) & " "
                                sDateTime = sDateTime & Mid(ftpResponse.StatusDescription, 13, 2) & ":" & Mid(ftpResponse.StatusDescription, 15, 2) & ":" & Mid(ftpResponse.StatusDescription, 17, 2)
                                Dim dDateTime As Date
                                If Date.TryParse(sDateTime, dDateTime) Then
                                    m_Files(i).FileDate = dDateTime
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        Dim sMsg As String = ex.Message
                    Finally
                        ftpResponse.Close()
                    End Try

                Next i

                'Get File Sizes
                Dim j As Integer
                For j = 0 To m_Files.Length - 1
                    Try
                        Dim uriFileSize As New Uri(uri, m_Files(j).FileName)
                        oFTPRequest = WebRequest.Create(uriFileSize)
                        oFTPRequest.Method = "SIZE"
                        oFTPRequest.Credentials = credentials
                        ftpResponse = CType(oFTPRequest.GetResponse(), FtpWebResponse)
                        If ftpResponse.StatusDescription <> Nothing Then
                            If Left(ftpResponse.StatusDescription, 3) = "213" Then
                                Dim sFileSize As String
                                ' For example, "213 2048" gives "2048" after dropping the code and
                                ' space, and FileSize becomes 2048.
                                sFileSize = ftpResponse.StatusDescription.Substring(4)
                                Dim nFileSize As Long
                                If Long.TryParse(sFileSize, nFileSize) Then
                                    m_Files(j).FileSize = nFileSize
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        Dim sMsg As String = ex.Message
                    Finally
                        ftpResponse.Close()
                    End Try

                Next j

                m_ErrMsg = Nothing
                bSuccess = True

            Catch ex As Exception
                m_CommsErrorDescription = ex.Message
                m_CommsErrorRecommendation = GetRecommendation(ex)
                m_ErrMsg = ex.StackTrace
                bSuccess = False
            End Try
        Catch ex As Exception

        End Try

        Return bSuccess

    End Function

    ''' <summary>
    ''' Reads the three characters after the first "(". For example, "The remote server returned an
    ''' error: (530) Not logged in." gives 530. Non-numeric text gives 0.
    ''' </summary>
    Private Function GetErrorCode(ByVal sErrMsg As String) As Integer
        Dim nCode As Integer = 0
        If sErrMsg.Contains("(") Then
            Dim nIndex As Integer = sErrMsg.IndexOf("(")
            Dim sCode As String = sErrMsg.Substring(nIndex + 1, 3)
            If IsNumeric(sCode) Then
                nCode = Integer.Parse(sCode)
            End If
        End If
        Return nCode
    End Function

    ''' <summary>
    ''' Checks run in order: network unavailable, connection refused, then the FTP status code (530
    ''' means credentials, 503 means try again). Everything else maps to the unidentified advice.
    ''' Matching relies on the exact framework message text.
    ''' </summary>
    Private Function GetRecommendation(ex As Exception) As String

        If Not My.Computer.Network.IsAvailable Then
            Return AppStrings.FTPRecommendCheckNetwork
        End If

        If TypeOf ex Is WebException Then
            If ex.Message = "Unable to connect to the remote server" Then
                Return AppStrings.FTPRecommendCheckURL
            End If
            If ex.Message.Contains("The remote server returned an error:") Then

                Dim nCode As Integer = GetErrorCode(ex.Message)
                Select Case nCode
                    Case 530
                        Return AppStrings.FTPRecommendCheckCredentials
                    Case 503
                        Return AppStrings.FTPRecommendTryAgain
                    Case Else
                        Return AppStrings.FTPRecommendUnidentified
                End Select

            End If
            Return AppStrings.FTPRecommendUnidentified
        Else
            Return AppStrings.FTPRecommendUnidentified
        End If

    End Function

    ''' <summary>
    ''' Collapses runs of spaces by replacing runs of 40 down to 2 spaces with one space. The inner
    ''' loop repeats each size, so longer runs also shrink. For example, "a     b" becomes "a b".
    ''' </summary>
    Private Function TrimSpaces(ByVal sString As String) As String
        Dim sSpace As String
        Dim nSpaces As Integer = 40
        Dim sSingleSpace As String

        'Replace all consecutive spaces
        Do
            sSpace = New String(" "c, nSpaces)
            sSingleSpace = " "
            Do While InStr(sString, sSpace) > 0
                sString = sString.Replace(sSpace, sSingleSpace)
            Loop
            nSpaces = nSpaces - 1
        Loop While nSpaces >= 2

        Return sString

    End Function


    ''' <summary>
    ''' Downloads each named file and processes it at once, with the same Processed, Failed and
    ''' demo-delete rules as ProcessFiles. Empty or non-plain names are skipped. A download that
    ''' throws ends the loop and returns False, and files handled before it keep their new location.
    ''' </summary>
    Public Function DownloadBinaryFiles(ByVal sFileNames() As String) As Boolean

        Try

            Dim wc As New WebClient
            Dim sURL As String
            Dim sFilePath As String
            Dim i As Integer
            Dim oFileInfo As IO.FileInfo
            Dim sFailFolder As String


            wc.Credentials = New NetworkCredential(m_UserName, m_Password)

            For i = 0 To sFileNames.Length - 1
                ' AndAlso keeps IsPlainFileName from running on an empty name.
                If sFileNames(i) <> String.Empty AndAlso IsPlainFileName(sFileNames(i)) Then

                    sURL = "FTP://" & m_URL
                    If Not sURL.EndsWith("/") Then
                        sURL &= "/"
                    End If

                    sURL &= sFileNames(i)

                    Dim uri As New Uri(sURL)

                    sFilePath = m_DownloadFolder & "\" & sFileNames(i)
                    ' One WebClient with the same credentials is reused for every file in the
                    ' list.
                    My.Computer.FileSystem.WriteAllBytes(sFilePath, wc.DownloadData(uri), False)


                    'process file that has been downloaded
                    oFileInfo = My.Computer.FileSystem.GetFileInfo(sFilePath)
                    sFailFolder = String.Empty
                    ' ProcessFile takes the bare name and rebuilds the path inside the download
                    ' folder.
                    If ProcessFile(oFileInfo.Name) Then
                        'if file is processed and is a demo file then delete it, else move file to processed folder
                        If IsDemoFile(oFileInfo.Name) Then
                            Try
                                My.Computer.FileSystem.DeleteFile(oFileInfo.FullName)
                            Catch ex As Exception

                            End Try
                        Else
                            sFailFolder = m_ProcessedFolder & "\" & oFileInfo.Name
                        End If

                    Else
                        'if file is not processed and is a demo file then delete it
                        If IsDemoFile(oFileInfo.Name) Then
                            Try
                                My.Computer.FileSystem.DeleteFile(oFileInfo.FullName)
                            Catch ex As Exception

                            End Try
                            'else move file to failed folder
                        Else
                            sFailFolder = m_FailedFolder & "\" & oFileInfo.Name
                        End If
                    End If

                    If My.Computer.FileSystem.FileExists(sFilePath) And sFailFolder <> String.Empty Then
                        'move file
                        Try
                            My.Computer.FileSystem.MoveFile(sFilePath, sFailFolder)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next

            DownloadBinaryFiles = True
        Catch ex As Exception
            DownloadBinaryFiles = False
        End Try
    End Function

    ''' <summary>
    ''' Matches only names with the fixed "100010" prefix on a server named DEMO in any case.
    ''' Callers delete such files instead of archiving them.
    ''' </summary>
    Private Function IsDemoFile(ByVal sFileName As String) As Boolean
        Return (sFileName.StartsWith("100010") And m_ServerName.ToUpper = "DEMO")
    End Function

    ''' <summary>
    ''' Rejects null or empty names, names with any character invalid in a file name (which includes
    ''' path separators), and "." or ".." even with surrounding spaces.
    ''' </summary>
    Private Function IsPlainFileName(ByVal sFileName As String) As Boolean
        If String.IsNullOrEmpty(sFileName) Then Return False
        If sFileName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        If sFileName.Trim() = "." OrElse sFileName.Trim() = ".." Then Return False
        Return True
    End Function

End Class
