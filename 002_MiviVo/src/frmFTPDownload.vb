''' <summary>
''' Lets the user browse and fetch ".dat" files from an FTP server held in a cFTPServer, splitting
''' them between a tab of new files and a tab of already-downloaded (archive) files. The caller
''' constructs the form and then calls SetServer, which starts a one-shot timer whose tick runs
''' GetFileListing to fill both lists, or to show a communications error over the list area.
''' Selecting entries in either list fills a detail panel by parsing fixed character positions of
''' the file name. Download sends the selected names to the server and re-arms the timer so the
''' lists are rebuilt, while Delete removes confirmed archive entries from the server and from the
''' list.
''' </summary>
Public Class frmFTPDownload

    Private WithEvents m_Server As cFTPServer
    Private m_appStrings As ApplicationStrings

    Private Sub PopulateString()

        ' Must run before anything reads AppStrings, since the property only returns this field
        ' and is Nothing until it is set here.
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        btnDownload.Text = AppStrings.FtpDownloadBtnDownload
        btnCancel.Text = AppStrings.FtpDownloadBtnCancel
        Text = AppStrings.FtpDownloadText

    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()

        ' lblError is sized to cover lstFiles exactly and stays hidden until a listing fails.
        ' lstFiles holds a plain "checking" string and is disabled until the first listing
        ' replaces it.
        TabControl1.SelectedIndex = 0
        ShowNoFileSelected()
        btnDelete.Visible = False
        lblError.BorderStyle = BorderStyle.FixedSingle
        lblError.Left = lstFiles.Left
        lblError.Top = lstFiles.Top
        lblError.Width = lstFiles.Width
        lblError.Height = lstFiles.Height
        lblError.Visible = False

        lstFiles.Items.Clear()
        lstFiles.Items.Add(AppStrings.FtpDownloadCheckingServer)
        lstFiles.Enabled = False

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles Timer1.Tick

        ' Disabled first so the timer acts as a one-shot; it fires again only when SetServer or a
        ' download re-enables it. Exceptions from the listing are caught here and not shown.
        Timer1.Enabled = False

        Try
            GetFileListing()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Has to be called after construction for anything to load. The listing is deferred by one
    ''' second and runs from the timer on the form's message loop instead of inside this call.
    ''' </summary>
    Public Sub SetServer(ByRef Server As cFTPServer)

        m_Server = Server
        Me.Text = AppStrings.FtpDownloadText & " - " & Server.ServerName
        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub

    Private Sub GetFileListing()

        Dim strError As String

        lblError.Visible = False

        ' Without a server nothing happens, and the lists keep whatever they showed before.
        If Not (m_Server Is Nothing) Then

            CursorWait()

            lstFiles.Items.Clear()
            lstOldFiles.Items.Clear()

            If m_Server.GetFileListing() Then

                For Each fileData As cFileDescription In m_Server.Files

                    ' Only names ending in ".dat" (case-sensitive) are listed. FileDownloaded
                    ' decides whether each goes to the archive tab or the new-files tab.
                    If fileData.FileName.EndsWith(".dat") Then

                        If m_Server.FileDownloaded(fileData) Then
                            lstOldFiles.Items.Add(fileData)
                            lstOldFiles.Refresh()
                        Else
                            lstFiles.Items.Add(fileData)
                            lstFiles.Refresh()
                        End If

                    End If
                Next

                CursorDefault()

                ' An empty list gets a placeholder string and is disabled. The selection handlers
                ' cast the selected item to cFileDescription, and disabling the list keeps that
                ' string from being selected.
                If lstFiles.Items.Count = 0 Then
                    lstFiles.Items.Add(AppStrings.FtpDownloadNoNewFiles)
                    lstFiles.Enabled = False
                Else
                    lstFiles.Enabled = True
                End If


                If lstOldFiles.Items.Count = 0 Then
                    lstOldFiles.Items.Add(AppStrings.FtpDownloadNoArchiveFiles)
                    lstOldFiles.Enabled = False
                Else
                    lstOldFiles.Enabled = True
                End If

            Else
                CursorDefault()

                ' The message shows three parts (generic text, the server's error description and
                ' its recommendation), each separated by a blank line.
                strError = AppStrings.FtpDownloadCommProblem & vbCrLf & vbCrLf
                strError &= m_Server.CommsErrorDescription & vbCrLf & vbCrLf
                strError &= m_Server.CommsErrorRecommendation

                lblError.Text = strError
                lblError.Visible = True
            End If

        End If

    End Sub

    Private Sub m_Server_FileFound(ByVal FileName As String) _
                                    Handles m_Server.FileFound
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnDownload.Click

        Dim lstFileList As ListBox = Nothing

        ' Downloads come from whichever tab is showing; an index other than 0 or 1 leaves the list
        ' Nothing and does nothing.
        If TabControl1.SelectedIndex = 0 Then
            lstFileList = lstFiles
        ElseIf TabControl1.SelectedIndex = 1 Then
            lstFileList = lstOldFiles
        End If

        If Not (lstFileList Is Nothing) Then
            If lstFileList.SelectedItems.Count > 0 Then
                Dim iCount As Integer
                Dim strFiles(0) As String

                CursorWait()

                ' iCount starts at -1 so the first item lands at index 0 and overwrites the
                ' array's initial single slot. For example, three selected items grow the array to
                ' indices 0 to 2.
                iCount = -1
                For Each item As Object In lstFileList.SelectedItems
                    iCount += 1
                    ReDim Preserve strFiles(iCount)
                    strFiles(iCount) = item.ToString
                Next

                m_Server.DownloadBinaryFiles(strFiles)
                ShowNoFileSelected()

                ' Re-arming the timer rebuilds both lists a second later, so FileDownloaded can
                ' re-sort the files between the tabs.
                Timer1.Enabled = True

                CursorDefault()
            End If
        End If

    End Sub

    Private Sub lstFiles_SelectedIndexChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles lstFiles.SelectedIndexChanged

        ShowNewFilesSelection()

    End Sub

    Private Sub ShowNewFilesSelection()

        ' Zero, one or several selected items pick which of the three detail displays is shown.
        ' Only a single selection is cast to cFileDescription.
        If lstFiles.SelectedItems.Count = 0 Then
            ShowNoFileSelected()
        ElseIf lstFiles.SelectedItems.Count = 1 Then
            Dim oFile As cFileDescription = lstFiles.SelectedItem
            ShowFileDetails(oFile)
        Else
            ShowMultipleFilesSelected()
        End If
    End Sub

    Private Sub lstOldFiles_SelectedIndexChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles lstOldFiles.SelectedIndexChanged

        ShowOldFilesSelection()

    End Sub

    Private Sub ShowOldFilesSelection()
        If lstOldFiles.SelectedItems.Count = 0 Then
            ShowNoFileSelected()
        ElseIf lstOldFiles.SelectedItems.Count = 1 Then
            Dim oFile As cFileDescription = lstOldFiles.SelectedItem
            ShowFileDetails(oFile)
        Else
            ShowMultipleFilesSelected()
        End If
    End Sub


    Private Sub ShowNoFileSelected()

        lblFileName.Text = AppStrings.FtpDownloadNoFileSelected
        lblSequenceNumber.Text = String.Empty
        lblFileSize.Text = String.Empty
        lblFileCreatedDate.Text = String.Empty
        lblFileDate.Text = String.Empty
        lblRENLABEXSerial.Text = String.Empty
        lblLoggerType.Text = String.Empty

        SetCaptionsVisible(False)

    End Sub

    Private Sub ShowMultipleFilesSelected()

        lblFileName.Text = AppStrings.FtpDownloadMultiFileSelected
        lblSequenceNumber.Text = String.Empty
        lblFileSize.Text = String.Empty
        lblFileDate.Text = String.Empty
        lblFileCreatedDate.Text = String.Empty
        lblRENLABEXSerial.Text = String.Empty
        lblLoggerType.Text = String.Empty

        SetCaptionsVisible(False)
    End Sub

    Private Sub SetCaptionsVisible(ByVal bVisible As Boolean)

        lblCapFileName.Visible = bVisible
        lblCapSequence.Visible = bVisible
        lblCapCreatedDate.Visible = bVisible
        lblCapDate.Visible = bVisible
        lblCapRENLABEXSerial.Visible = bVisible
        lblCapLoggerType.Visible = bVisible
        lblCapSize.Visible = bVisible

    End Sub

    ''' <summary>
    ''' The name is read by fixed positions: 0 to 5 serial, 7 to 10 hex sequence, 12 to 23
    ''' yymmddhhmmss, 25 logger type digit. A name too short or malformed for any of these throws,
    ''' and the outer Catch blanks every field.
    ''' </summary>
    Private Sub ShowFileDetails(ByVal oFile As cFileDescription)

        Try

            Dim strSequence As String
            Dim iLoggerType As Integer

            lblFileName.Text = oFile.FileName

            ' The four characters are read as hexadecimal, so "000A" shows as 10.
            strSequence = oFile.FileName.Substring(7, 4)
            lblSequenceNumber.Text = Int32.Parse(strSequence, Globalization.NumberStyles.HexNumber)

            lblFileSize.Text = oFile.FileSize & " bytes"
            lblFileDate.Text = oFile.FileDate

            Dim strDate As String

            ' Built as "20yy-mm-dd hh:mm:ss" from six two-character fields, so only two-digit
            ' years after the century start are represented.
            strDate = "20" & oFile.FileName.Substring(12, 2) 'yy
            strDate &= "-" & oFile.FileName.Substring(14, 2) 'mm
            strDate &= "-" & oFile.FileName.Substring(16, 2) 'dd

            strDate &= " " & oFile.FileName.Substring(18, 2) 'hh
            strDate &= ":" & oFile.FileName.Substring(20, 2) 'mm
            strDate &= ":" & oFile.FileName.Substring(22, 2) 'ss

            ' A separate Try lets an invalid date mark only this label with an error message,
            ' while the rest of the details still display.
            Try
                Dim dtCreated As DateTime
                dtCreated = DateTime.Parse(strDate)
                lblFileCreatedDate.Text = dtCreated.ToString

            Catch ex As Exception

                lblFileCreatedDate.Text = AppStrings.FtpDownloadFileNameError
            End Try

            lblRENLABEXSerial.Text = oFile.FileName.Substring(0, 6)

            ' One character converted with CInt, so a non-digit throws and falls to the outer
            ' Catch.
            iLoggerType = CInt(oFile.FileName.Substring(25, 1))
            Dim oFileDID As New cFTPServer
            lblLoggerType.Text = oFileDID.FileLoggerTypeText(iLoggerType)

            SetCaptionsVisible(True)

        Catch ex As Exception
            lblFileName.Text = AppStrings.FtpDownloadFileDetailsError
            lblSequenceNumber.Text = String.Empty
            lblFileSize.Text = String.Empty
            lblFileCreatedDate.Text = String.Empty
            lblFileDate.Text = String.Empty
            lblRENLABEXSerial.Text = String.Empty
            lblLoggerType.Text = String.Empty
            SetCaptionsVisible(False)

        End Try

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles TabControl1.SelectedIndexChanged

        ' The detail panel is redrawn from the newly visible tab's selection, since each list
        ' keeps its own selection. Delete is offered only on the archive tab.
        Select Case TabControl1.SelectedIndex
            Case 0

                ShowNewFilesSelection()
                btnDelete.Visible = False

            Case 1

                ShowOldFilesSelection()
                btnDelete.Visible = True

        End Select

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnDelete.Click

        Dim lstFileList As ListBox = Nothing

        ' Deletion works only on the archive list. On the new-files tab the button is hidden and
        ' this check also does nothing.
        If TabControl1.SelectedIndex = 1 Then
            lstFileList = lstOldFiles
            If lstFileList.SelectedItems.Count > 0 Then
                Dim dlgResult As DialogResult

                ' One selected item gets a prompt naming the file, while several get a generic
                ' prompt. Either way only OK goes on to delete.
                If lstFileList.SelectedItems.Count = 1 Then
                    dlgResult = MsgBox(AppStrings.FtpDownloadFileText & ": " & _
                                        lstFileList.SelectedItem.ToString & " " & _
                                        AppStrings.FtpDownloadSingleDelete & vbCrLf & vbCrLf & _
                                        AppStrings.FtpDownloadAreYouSure, _
                                        MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
                Else
                    dlgResult = MsgBox( _
                                        AppStrings.FtpDownloadMultipleDelete & vbCrLf & vbCrLf & _
                                        AppStrings.FtpDownloadAreYouSure, _
                                        MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)

                End If

                If dlgResult = Windows.Forms.DialogResult.OK Then
                    CursorWait()
                    ' Walks backwards so RemoveAt does not shift the indices still to be visited.
                    ' With items 1 and 3 selected, removing 3 first leaves 1 in place.
                    For iItem As Integer = lstFileList.Items.Count - 1 To 0 Step -1
                        If lstFileList.SelectedIndices.Contains(iItem) Then
                            ' An entry leaves the list only when DeleteFile returns True, so files
                            ' the server failed to delete stay listed.
                            If m_Server.DeleteFile(lstFileList.Items(iItem).ToString) Then
                                lstFileList.Items.RemoveAt(iItem)
                            End If
                        End If
                    Next
                    CursorDefault()
                End If


            End If

        End If


    End Sub


End Class
