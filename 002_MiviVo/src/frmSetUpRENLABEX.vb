' A settings form for a data-logging device object, which the caller hands over through
' SetRENLABEX after constructing the form. SetRENLABEX fills the combos, reads the device's status
' and internet settings, and shows them through ShowStatus, which sets each combo from the
' device's stored values. A timer shows the computer clock next to a device clock estimated from
' an offset taken once at open. btnSet checks every choice, then writes the collection schedule
' and then the network and FTP settings, asking whether to retry after each failed write. It then
' reads the device back and shows the result.
Imports Miralia.LoggerUI

Public Class frmSetUpRENLABEX

    ''' <summary>
    ''' The device being configured, assigned only in SetRENLABEX. ShowStatus and the interval combo
    ''' handler both read it, so neither may run before it is set.
    ''' </summary>
    Private m_RENLABEX As cRENLABEX
    ''' <summary>
    ''' The computer clock minus the device clock, in whole seconds, taken once when the form opens.
    ''' If the status read fails it keeps its earlier value, which is zero on a new form.
    ''' </summary>
    Private m_RENLABEXSecondsOffset As Long
    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' PopulateString has to run here because it loads AppStrings, and InitializeControls and every
    ''' message box depend on it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()

    End Sub

    ''' <summary>
    ''' The labels first fill about two seconds after the form loads, and again on every later tick.
    ''' </summary>
    Private Sub frmSetUpRENLABEX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Interval = 2000
        Timer1.Enabled = True    ' start a short time after form opens 


    End Sub


    ''' <summary>
    ''' The APN, user name and password fields change only when the list dialog returns OK; on
    ''' cancel they keep whatever was already typed.
    ''' </summary>
    Private Sub btnNetworks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetworks.Click
        Dim oNetworkList As frmNetworkList

        oNetworkList = New frmNetworkList
        oNetworkList.ShowDialog()

        If oNetworkList.DialogResult = DialogResult.OK Then
            txtNetAPN.Text = oNetworkList.GetSelectedAPN
            txtNetUserName.Text = oNetworkList.GetSelectedUserName
            txtNetPassword.Text = oNetworkList.GetSelectedPassword
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its values have been copied.
        oNetworkList.Dispose()


    End Sub

    ''' <summary>
    ''' The timer is stopped while both clock labels refresh and restarted in Finally. Any exception
    ''' is dropped, so the clocks keep updating.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False

        Try

            ShowDateNow()
            ShowLoggerTime()

        Catch oErr As Exception
            ' Ignore 
        Finally
            Timer1.Enabled = True

        End Try


    End Sub

    ''' <summary>
    ''' Uses the default instance of frmFTPServer, so the same form object is reused and closed on
    ''' each path out. The new server is stored through cFTPServerManager before it appears in any
    ''' list.
    ''' </summary>
    Private Sub btnAddFTPServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFTPServer.Click
        Dim oNewFTPServer As cFTPServer
        Dim sURL As String
        Dim oFTPManager As cFTPServerManager
        Dim iNewID As Integer

        frmFTPServer.ShowDialog(Me)

        If frmFTPServer.DialogResult <> Windows.Forms.DialogResult.OK Then
            frmFTPServer.Close()
            Exit Sub
        End If

        oNewFTPServer = New cFTPServer(frmFTPServer.txtDescription.Text)

        sURL = frmFTPServer.txtURL.Text
        oNewFTPServer.URL = sURL
        oNewFTPServer.CleanseURL()    'remove ftp:\\ if it is there

        oNewFTPServer.UserName = frmFTPServer.txtUserName.Text
        oNewFTPServer.Password = frmFTPServer.txtPassword.Text
        oNewFTPServer.Directory = frmFTPServer.txtHiddenDirectory.Text

        oFTPManager = New cFTPServerManager
        ' Only an ID above -1 counts as stored. On any other result the server is not added to
        ' this form's combo or to the main form.
        iNewID = oFTPManager.AddServer(oNewFTPServer)

        If iNewID > -1 Then
            'Add to combo off this form
            cboFTPServers.Items.Add(oNewFTPServer)
            cboFTPServers.SelectedItem = oNewFTPServer

            'Add to Main form's toolstrip combo
            frmMDIMain.AddFTPServerNode(oNewFTPServer.ServerName, iNewID)
        End If

        frmFTPServer.Close()

    End Sub


    ''' <summary>
    ''' Any selection, including one made in code by ShowStatus, enables hour and minute and
    ''' re-selects them, for example hour "07" for a stored start hour of 7.
    ''' </summary>
    Private Sub cboCollectionInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCollectionInterval.SelectedIndexChanged

        ' Any interval change reselects hour, minute and day from the values held in m_RENLABEX,
        ' replacing what the user picked in those combos. m_RENLABEX must be assigned before the
        ' selection changes.
        cboMinute.Enabled = True
        SelectComboBoxString((cboMinute), Format(m_RENLABEX.CollectionStartMinute, "00"))

        cboHour.Enabled = True
        SelectComboBoxString((cboHour), Format(m_RENLABEX.CollectionStartHour, "00"))

        ' Indexes 1 to 10 set the schedule by weekday and index 11 by day of month. Index 0
        ' matches no case, so the day combos keep their previous enabled state.
        Select Case cboCollectionInterval.SelectedIndex
            Case 1, 2, 3, 4, 5, 6, 7
                cboDayOfMonth.Enabled = False
                cboDayOfWeek.Enabled = True
            Case 8, 9, 10
                cboDayOfMonth.Enabled = False
                cboDayOfWeek.Enabled = True
            Case 11
                cboDayOfMonth.Enabled = True
                cboDayOfWeek.Enabled = False
        End Select

        ' The weekday items were built from OA dates 1 to 7, so a stored value of 3 selects the
        ' same name as item 3. A value of 10 also lands on that name, because names repeat every
        ' seven days. A value of 81 or any unmatched name falls back to the Select entry.
        If m_RENLABEX.CollectionStartDayDate = 81 Or Not (SelectComboBoxString((cboDayOfWeek), Format(Date.FromOADate(m_RENLABEX.CollectionStartDayDate), "ddddd"))) Then
            cboDayOfWeek.SelectedIndex = 0
        End If

        ' The stored value is formatted with two digits, so 5 finds item "05" at index 5. Zero or
        ' a value above 31 finds nothing and falls back to index 0.
        If m_RENLABEX.CollectionStartDayDate = 81 Or Not (SelectComboBoxString((cboDayOfMonth), Format(m_RENLABEX.CollectionStartDayDate, "00"))) Then
            cboDayOfMonth.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Every check stops at the first combo still on its Select entry at index 0 and moves focus to
    ''' it. Nothing is written to the device until all the checks pass.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim bSuccess As Boolean

        If Me.cboFTPServers.SelectedIndex = 0 Then
            MsgBox(AppStrings.SetUpRENLABEXMsg1, MsgBoxStyle.Exclamation)
            Me.cboFTPServers.Focus()
            Exit Sub
        End If

        If Me.cboCollectionInterval.SelectedIndex = 0 Then
            MsgBox(AppStrings.SetUpRENLABEXMsg2, MsgBoxStyle.Exclamation)
            Me.cboCollectionInterval.Focus()
            Exit Sub
        End If

        ' The first two intervals need an extra Yes. The chosen index number is placed in the
        ' warning text, and answering No returns to the interval combo.
        Select Case Me.cboCollectionInterval.SelectedIndex
        Case 1, 2
            If MsgBox(AppStrings.SetUpRENLABEXMsg13 & Me.cboCollectionInterval.SelectedIndex & AppStrings.SetUpRENLABEXMsg14 & vbCrLf & vbCrLf & AppStrings.SetUpRENLABEXMsg15, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                Me.cboCollectionInterval.Focus()
                Exit Sub
            End If
        End Select


        If Me.cboDayOfMonth.Enabled = True Then
            If Me.cboDayOfMonth.SelectedIndex = 0 Then
                MsgBox(AppStrings.SetUpRENLABEXMsg4, MsgBoxStyle.Exclamation)
                Me.cboDayOfMonth.Focus()
                Exit Sub
            End If
        End If

        If Me.cboDayOfWeek.Enabled = True Then
            If Me.cboDayOfWeek.SelectedIndex = 0 Then
                MsgBox(AppStrings.SetUpRENLABEXMsg5, MsgBoxStyle.Exclamation)
                Me.cboDayOfWeek.Focus()
                Exit Sub
            End If
        End If


        ' Hour and minute are always required, whichever day combo is enabled.
        If Me.cboHour.SelectedIndex = 0 Then
            MsgBox(AppStrings.SetUpRENLABEXMsg5, MsgBoxStyle.Exclamation)
            Me.cboHour.Focus()
            Exit Sub
        End If

        If Me.cboMinute.SelectedIndex = 0 Then
            MsgBox(AppStrings.SetUpRENLABEXMsg6, MsgBoxStyle.Exclamation)
            Me.cboMinute.Focus()
            Exit Sub
        End If

        bSuccess = False

        ' The button is disabled during the device writes so they cannot be started twice. Finally
        ' turns it back on.
        Me.btnSet.Enabled = False
        Me.UseWaitCursor = True
        CursorWait()
        Try
            With m_RENLABEX
                'Set collection interval etc 
                Dim RENLABEXStartMinute As Integer = Val(Me.cboMinute.SelectedItem)
                Dim RENLABEXStartHour As Integer = Val(Me.cboHour.SelectedItem)
                Dim RENLABEXStartDay As Integer = 0

                ' The day is taken from the index, not the text. Because index 0 is Select,
                ' day-of-month index 5 means day 5 and weekday index 3 means the third weekday
                ' item.
                If Me.cboDayOfMonth.Enabled = True Then
                    RENLABEXStartDay = Val(Me.cboDayOfMonth.SelectedIndex)
                Else
                    RENLABEXStartDay = Val(Me.cboDayOfWeek.SelectedIndex)
                End If

                Dim RENLABEXInterval = Me.cboCollectionInterval.SelectedIndex

                Dim bContinue As Boolean = True

                ' The outer loop repeats the schedule write while the user answers Yes. After a
                ' successful write, the inner loop ends with bContinue False, which also ends the
                ' outer loop, so the schedule is never written again.
                Do While bContinue = True
                    If .WriteDataCollectionSettings(RENLABEXStartMinute, RENLABEXStartHour, RENLABEXStartDay, RENLABEXInterval) Then

                        'Set Internet Settings 
                        Dim RENLABEXNetAPN As String = Me.txtNetAPN.Text
                        Dim RENLABEXNetUsername As String = Me.txtNetUserName.Text
                        Dim RENLABEXNetPassword As String = Me.txtNetPassword.Text

                        'Get Selected FTP serve
                        Dim DTMFTPURIHost As String
                        Dim DTMFTPURIDirectory As String
                        Dim DTMFTPUserName As String
                        Dim DTMFTPPassword As String

                        DTMFTPURIHost = String.Empty
                        DTMFTPURIDirectory = String.Empty
                        DTMFTPUserName = String.Empty
                        DTMFTPPassword = String.Empty

                        If cboFTPServers.SelectedIndex > 0 Then
                            Dim oSelectedFTPserver As cFTPServer
                            oSelectedFTPserver = cboFTPServers.SelectedItem
                            ' The stored URL is parsed with an FTP scheme added, and only its host
                            ' is sent. Any path after the host is dropped, and the folder comes
                            ' from Directory instead. A URL that Uri cannot parse throws, and the
                            ' Catch below shows that error.
                            Dim DTMFTPURI As New Uri("FTP://" & oSelectedFTPserver.URL)
                            DTMFTPURIHost = DTMFTPURI.Host
                            DTMFTPURIDirectory = oSelectedFTPserver.Directory
                            DTMFTPUserName = oSelectedFTPserver.UserName
                            DTMFTPPassword = oSelectedFTPserver.Password
                        End If

                        bContinue = True

                        Do While bContinue = True
                            ' Only a successful internet write sets bSuccess. If the user gives up
                            ' with No, the schedule may already have been written while the
                            ' success message is skipped.
                            If Not (.WriteInternetSettings(RENLABEXNetAPN, RENLABEXNetUsername, RENLABEXNetPassword, DTMFTPURIHost, DTMFTPURIDirectory, DTMFTPUserName, DTMFTPPassword)) Then
                                Dim iResult As DialogResult
                                iResult = MsgBox(AppStrings.SetUpRENLABEXMsg8, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                                If iResult = DialogResult.No Then
                                    bContinue = False
                                End If
                            Else
                                bSuccess = True
                                bContinue = False
                                Exit Do
                            End If
                        Loop
                    Else
                        If MsgBox(AppStrings.SetUpRENLABEXMsg9, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            bContinue = False
                        End If
                    End If
                Loop

                ' The device is read back whether or not the writes succeeded, so the form shows
                ' what the device now holds rather than what was typed.
                .ReadStatus(1)
                .ReadInternetSettings(1)
                ShowStatus()

            End With

        Catch oErr As Exception
            bSuccess = False
            MsgBox(oErr.Message, MsgBoxStyle.Exclamation)

        Finally
            ' Finally runs on every path out of the Try, so the cursor and button are always
            ' restored. The success message appears only after that.
            Timer1.Enabled = True
            Me.UseWaitCursor = False
            CursorDefault()
            btnSet.Enabled = True
            If bSuccess = True Then
                MsgBox(AppStrings.SetUpRENLABEXMsg10, MsgBoxStyle.Information)
            End If
        End Try

    End Sub

#Region "-User Defined Functions"

    ''' <summary>
    ''' Loads the current language's strings into m_appStrings and puts them on the captions. The
    ''' two clock labels are cleared until the first timer tick.
    ''' </summary>
    Private Sub PopulateString()

        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        btnAddFTPServer.Text = AppStrings.SetUpDTMbtnAddFTP
        btnNetworks.Text = AppStrings.SetUpDTMbtnNetworks
        btnSet.Text = AppStrings.SetUpDTMbtnSet
        cmdCancel.Text = AppStrings.SetUpDTMcmdCancel
        Label1.Text = AppStrings.SetUpRENLABEXLabel1
        Label2.Text = AppStrings.SetUpRENLABEXLabel2
        Label4.Text = AppStrings.SetUpRENLABEXLabel4
        Label5.Text = AppStrings.SetUpRENLABEXLabel5
        Label6.Text = AppStrings.SetUpRENLABEXLabel6
        Label7.Text = AppStrings.SetUpRENLABEXLabel7
        Label8.Text = AppStrings.SetUpRENLABEXLabel8
        Label9.Text = AppStrings.SetUpRENLABEXLabel9
        Label10.Text = AppStrings.SetUpRENLABEXLabel10
        Label11.Text = AppStrings.SetUpRENLABEXLabel11
        Label12.Text = AppStrings.SetUpRENLABEXLabel12
        Label13.Text = AppStrings.SetUpRENLABEXLabel13
        Label14.Text = AppStrings.SetUpRENLABEXLabel14
        Label15.Text = AppStrings.SetUpRENLABEXLabel15
        Label16.Text = AppStrings.SetUpRENLABEXLabel16
        lblLoggerTime.Text = ""
        lblTimeNow.Text = ""

        TabPageDataCollection1.Text = AppStrings.SetUpRENLABEXTabData
        TabPageNetwork.Text = AppStrings.SetUpRENLABEXTabNetwork
        GroupBox1.Text = AppStrings.SetUpRENLABEXGroupBox1
        GroupBox2.Text = AppStrings.SetUpRENLABEXGroupBox2
        GroupBox3.Text = AppStrings.SetUpRENLABEXGroupBox3
        GroupBox4.Text = AppStrings.SetUpRENLABEXGroupBox4
        GroupBox5.Text = AppStrings.SetUpRENLABEXGroupBox5
        GroupBox6.Text = AppStrings.SetUpRENLABEXGroupBox6

        Me.Text = AppStrings.SetUpRENLABEXTitle

    End Sub

    ''' <summary>
    ''' Rebuilds every combo with a Select entry at index 0, which the btnSet checks treat as no
    ''' choice. The minute, hour and day-of-month items are two-digit strings, the format the
    ''' interval handler searches for.
    ''' </summary>
    Private Sub InitializeControls()

        Dim oFTPServer As cFTPServer


        'Fill Ftp combo
        cboFTPServers.Items.Clear()
        cboFTPServers.Items.Add(AppStrings.SetUpDTMcboSelect)

        Dim oFTPManager As New cFTPServerManager
        Dim oServers() As cFTPServer = oFTPManager.GetServers

        ' When the manager returns no servers, the combo holds only the Select entry and btnSet
        ' will not pass its first check.
        If (oServers IsNot Nothing) Then
            For Each oFTPServer In oFTPManager.GetServers
                cboFTPServers.Items.Add(oFTPServer)
            Next
        End If


        ' Each entry's position is the interval code written at RENLABEXInterval and selected again by
        ' ShowStatus, so reordering these changes what the module stores. Index 0 is rejected by
        ' btnSet.
        With Me.cboCollectionInterval.Items
            .Clear()
            .Add(AppStrings.SetUpDTMcboCollection1)
            .Add(AppStrings.SetUpDTMcboCollection2)
            .Add(AppStrings.SetUpDTMcboCollection3)
            .Add(AppStrings.SetUpDTMcboCollection4)
            .Add(AppStrings.SetUpDTMcboCollection5)
            .Add(AppStrings.SetUpDTMcboCollection6)
            .Add(AppStrings.SetUpDTMcboCollection7)
            .Add(AppStrings.SetUpDTMcboCollection8)
            .Add(AppStrings.SetUpDTMcboCollection9)
            .Add(AppStrings.SetUpDTMcboCollection10)
            .Add(AppStrings.SetUpDTMcboCollection11)
            .Add(AppStrings.SetUpDTMcboCollection12)
        End With

        Me.cboMinute.Items.Clear()
        Me.cboMinute.Items.Add(AppStrings.SetUpDTMcboSelect)
        For iMin As Integer = 0 To 59
            Me.cboMinute.Items.Add(Format(iMin, "00"))
        Next

        Me.cboHour.Items.Clear()
        Me.cboHour.Items.Add(AppStrings.SetUpDTMcboSelect)
        For iHour As Integer = 0 To 23
            Me.cboHour.Items.Add(Format(iHour, "00"))
        Next

        Me.cboDayOfWeek.Items.Clear()
        Me.cboDayOfWeek.Items.Add(AppStrings.SetUpDTMcboSelect)
        ' OA dates 1 to 7 fall on seven consecutive days, so this adds seven different weekday
        ' names in a fixed order that the interval handler relies on.
        For iWeekDay As Integer = 1 To 7
            Me.cboDayOfWeek.Items.Add(Format(Date.FromOADate(iWeekDay), "ddddd"))
        Next

        Me.cboDayOfMonth.Items.Clear()
        Me.cboDayOfMonth.Items.Add(AppStrings.SetUpDTMcboSelect)
        For iDay As Integer = 1 To 31
            Me.cboDayOfMonth.Items.Add(Format(iDay, "00"))
        Next

    End Sub

    ''' <summary>
    ''' Selects the first item whose text equals the string exactly and returns True. With no match,
    ''' the selection is left unchanged and False is returned.
    ''' </summary>
    Private Function SelectComboBoxString(ByVal oComboBox As ComboBox, ByVal sString As String) As Boolean
        Dim iIndex As Integer

        For iIndex = 0 To oComboBox.Items.Count - 1
            If oComboBox.Items(iIndex).ToString() = sString Then
                oComboBox.SelectedIndex = iIndex
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Puts the abbreviated day name in front of the full date and time.
    ''' </summary>
    Private Sub ShowDateNow()

        Me.lblTimeNow.Text = Format(Date.Now, "ddd") & " " & Date.Now.ToString()

    End Sub

    Private Sub ShowLoggerTime()

        Dim dLoggerTime As Date

        ' The logger time is worked out from the offset taken in SetRENLABEX, not read again from the
        ' module. With an offset of 30 it always shows the computer time minus 30 seconds.
        dLoggerTime = DateAdd(DateInterval.Second, -m_RENLABEXSecondsOffset, Now)
        Me.lblLoggerTime.Text = Format(dLoggerTime, "ddd") & " " & dLoggerTime.ToString()

    End Sub

    ''' <summary>
    ''' Setting the interval index raises its SelectedIndexChanged handler, which then selects hour,
    ''' minute and day from the device. The FTP and network fields are filled straight from the
    ''' device object.
    ''' </summary>
    Private Sub ShowStatus()
        Dim i As Integer
        Dim oFTP As cFTPServer

        ShowLoggerTime()
        ShowDateNow()

        ' Only codes 1 to 11 match an item past Select. Any other stored value shows Select, and
        ' btnSet will not accept it.
        If (m_RENLABEX.CollectionInterval > 0) And (m_RENLABEX.CollectionInterval < 12) Then
            cboCollectionInterval.SelectedIndex = m_RENLABEX.CollectionInterval
        Else
            cboCollectionInterval.SelectedIndex = 0 'select...
        End If

        'select FTP server combo
        oFTP = Nothing
        ' The search starts at 1 to skip the Select string, and servers are matched by ServerName
        ' only.
        For i = 1 To cboFTPServers.Items.Count - 1
            oFTP = CType(cboFTPServers.Items(i), cFTPServer)
            If (oFTP.ServerName = m_RENLABEX.FTPServer.ServerName) Then
                cboFTPServers.SelectedIndex = i
                Exit For
            End If
        Next

        ' If no name matched and nothing was already selected, the combo falls back to Select.
        If cboFTPServers.SelectedItem Is Nothing Then
            cboFTPServers.SelectedIndex = 0
        End If


        'Network
        txtNetAPN.Text = m_RENLABEX.NetworkAPN
        txtNetUserName.Text = m_RENLABEX.NetworkUsername
        txtNetPassword.Text = m_RENLABEX.NetworkPassword

        txtFTPURL.Text = m_RENLABEX.FTPServer.URL
        txtFTPDirectory.Text = m_RENLABEX.FTPServer.Directory
        txtFTPUserName.Text = m_RENLABEX.FTPServer.UserName
        txtFTPPassword.Text = m_RENLABEX.FTPServer.Password

    End Sub

    ''' <summary>
    ''' The read failures below are only reported. The form is still filled from whatever m_RENLABEX
    ''' holds.
    ''' </summary>
    Public Sub SetRENLABEX(ByRef oRENLABEX As cRENLABEX)

        ' The combos are rebuilt before the device is read so that ShowStatus has items to select.
        InitializeControls()

        m_RENLABEX = oRENLABEX

        ' Get Latest status from logger (date, UpdateInfo etc)
        Try
            m_RENLABEX.ReadStatus(2)
            ' The offset is the computer time minus the device time. If the device reads 10:00:00
            ' while the computer reads 10:00:30, the offset is 30.
            m_RENLABEXSecondsOffset = DateDiff(DateInterval.Second, m_RENLABEX.LoggerDate, Date.Now)
        Catch oErr As Exception
            MsgBox(AppStrings.SetUpRENLABEXMsg11 & vbCrLf & vbCrLf & oErr.Message, MsgBoxStyle.Exclamation)
        End Try

        ' Get Internet Settings 
        Try
            m_RENLABEX.ReadInternetSettings(2)

        Catch oErr As Exception
            MsgBox(AppStrings.SetUpRENLABEXMsg12 & vbCrLf & vbCrLf & oErr.Message, MsgBoxStyle.Exclamation)

        End Try

        ShowStatus()

    End Sub

#End Region

End Class
