' A Windows Forms dialog that uses Franson BlueTools to find Bluetooth devices, keeps those whose
' names contain "spcmini" and answer a status request in a cLoggers collection, lists them in a
' combo box, and reports changes to the host through events. Initialize must run first: it gets
' the manager, sets the security policy and starts tmrScan. Each scan tick drops loggers that have
' gone quiet and calls DoDiscovery, which starts an asynchronous discovery on the first network.
' The network's events are moved onto the UI thread and either rebuild the list or add new
' loggers, depending on mbGetDeviceList. The buttons close the dialog with different DialogResult
' values, and Closedown sets mbKillFlag so that events arriving during shutdown are ignored.
Imports Franson.BlueTools
Imports GarviFen

Public Class frmBluetooth

    ''' <summary>
    ''' Set only by Closedown. The discovery-completed and error handlers return at once when it is
    ''' set.
    ''' </summary>
    Private mbKillFlag As Boolean = False

    Public Event LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String)
    Public Event ClearDevices()
    Public Event DiscoveryCompleted()
    Public Event DeviceFound(ByVal strKey As String, ByVal strName As String)
    Public Event DeviceLost(ByVal strKey As String)
    Public Event NetworkLost()
    Public Event NetworkFound()

    ''' <summary>
    ''' Loggers are stored by Key but also looked up by name. WithEvents lets its LoggerNameChanged
    ''' be forwarded by this form.
    ''' </summary>
    Private WithEvents mobjLoggers As cLoggers
    Private m_manager As Manager
    ''' <summary>
    ''' DoDiscovery reassigns this to the first network on every pass, so the Handles clauses below
    ''' follow whichever instance is current.
    ''' </summary>
    Private WithEvents m_network As Franson.BlueTools.Network
    Private mnStackID As Franson.BlueTools.StackID
    ''' <summary>
    ''' Checked by DoDiscovery. When it is False, a scan tick still ages out loggers but starts no
    ''' discovery, and the timer stays off until AllowDiscovery runs.
    ''' </summary>
    Private mbAllowDiscovery As Boolean
    ''' <summary>
    ''' True asks the next discovery completion to rebuild the list from scratch. False means
    ''' results are merged in incrementally. Initialize and DiscoverDevices set it.
    ''' </summary>
    Private mbGetDeviceList As Boolean
    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        PopulateString()
        mobjLoggers = New cLoggers
    End Sub
    ''' <summary>
    ''' Reloads the current language's strings and resets the captions. Both mode setters call it
    ''' first, so cmdCancel_Click compares against the same string object that set the caption.
    ''' </summary>
    Private Sub PopulateString()
        ' DirectCast throws if the current language object is not an ApplicationStrings.
        m_appStrings = DirectCast(LanguageLibrary.CurrentLanguage, ApplicationStrings)
        Text = AppStrings.BtFormTitle
        cmdCancel.Text = AppStrings.BtCancelButton
        cmdDownload.Text = AppStrings.BtDownloadButton
        cmdStatus.Text = AppStrings.BtStatusButton
        Label1.Text = AppStrings.BtLabel1
    End Sub
    Public ReadOnly Property StackID() As Franson.BlueTools.StackID
        Get
            Return (mnStackID)
        End Get
    End Property
    ''' <summary>
    ''' Switches to the searching look: animation shown, and list and action buttons hidden. The
    ''' timeout timer ends disabled, so no status polling runs while searching.
    ''' </summary>
    Public Sub SetSearchMode()
        PopulateString()
        PictureBox1.Visible = True
        Label1.Text = AppStrings.BtLabel1
        lblDiscover.Text = AppStrings.BtLabelDiscoverSearch
        cmdCancel.Text = AppStrings.BtCancelButton
        tmrTimeout.Interval = 12000
        tmrTimeout.Enabled = True
        PanelLoggerPic.Visible = False
        cboLoggers.Visible = False
        ProgressBar1.Visible = False
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        cmdDownload.Visible = False
        cmdStatus.Visible = False
        tmrTimeout.Enabled = False
    End Sub
    ''' <summary>
    ''' Switches to the found look and preselects the first logger if there is one. Relabelling
    ''' cmdCancel to the setup text makes cmdCancel_Click return OK instead of Cancel. It also
    ''' starts status polling every 15 s.
    ''' </summary>
    Public Sub SetFoundMode()
        PopulateString()
        tmrTimeout.Enabled = False
        PictureBox1.Visible = False
        PanelLoggerPic.Visible = True
        If cboLoggers.Items.Count > 0 Then
            cboLoggers.SelectedIndex = 0
        End If
        cboLoggers.Visible = True
        cmdCancel.Text = AppStrings.BtSetupButton
        cmdDownload.Visible = True
        cmdStatus.Visible = True
        lblDiscover.Text = AppStrings.BtLabelDiscoverFound
        Label1.Text = Nothing
        tmrTimeout.Interval = 15000
        tmrTimeout.Enabled = True
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The button's meaning is taken from its caption: the cancel caption from search mode
        ' gives Cancel, and the setup caption from SetFoundMode gives OK.
        If cmdCancel.Text = AppStrings.BtCancelButton Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' The caller tells the buttons apart by DialogResult: Retry means status, Yes means download.
    ''' </summary>
    Private Sub cmdStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatus.Click
        DialogResult = Windows.Forms.DialogResult.Retry
    End Sub
    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        DialogResult = Windows.Forms.DialogResult.Yes
    End Sub
    ''' <summary>
    ''' Polls the status of each listed logger while the form is visible. The timer is stopped
    ''' during the pass and restarted afterwards, so the next interval counts from the end of the
    ''' pass.
    ''' </summary>
    Private Sub tmrTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick
        gobjCommsLog.Entry("tmrTimeout_Tick entry")
        tmrTimeout.Enabled = False
        If Me.Visible Then
            Dim i As Integer
            For i = 0 To cboLoggers.Items.Count - 1
                ' Combo entries are LoggerName strings, and their ToString() is the lookup into
                ' mobjLoggers. Entries with no match are skipped.
                If mobjLoggers.Item(cboLoggers.Items(i).ToString()) IsNot Nothing Then
                    mobjLoggers.Item(cboLoggers.Items(i).ToString()).RefreshStatus(ReadMode.OK)
                End If
            Next
        End If
        tmrTimeout.Enabled = True
        gobjCommsLog.Entry("tmrTimeout_Tick exit" & vbCrLf)
    End Sub
    ''' <summary>
    ''' Returns Nothing when the lookup throws, and shows the message only if error messages are
    ''' turned on.
    ''' </summary>
    Public Function GetLogger(ByVal strName As String) As cLogger
        Try
            GetLogger = mobjLoggers.Item(strName)

        Catch ex As Exception
            If gbShowErrorMessages Then
                MsgBox(ex.Message)
            End If
            GetLogger = Nothing

        End Try
    End Function
    Public Function GetLoggers() As cLoggers
        GetLoggers = mobjLoggers
    End Function
    ''' <summary>
    ''' Must run before any discovery or Closedown work that uses m_manager. Exceptions are logged
    ''' and not rethrown, so m_manager may stay Nothing after a failure.
    ''' </summary>
    Public Sub Initialize()
        Dim lic As License
        Dim strStackID As String

        mbAllowDiscovery = True
        Try
            lic = New License
            lic.LicenseKey = "YOUR-BLUETOOTH-LICENSE-KEY"
            gobjStartLog.Entry("Licence key set.")
            m_manager = Franson.BlueTools.Manager.GetManager()
            gobjStartLog.Entry("Bluetooth manager referenced.")

            mnStackID = Franson.BlueTools.Manager.StackID

            Select Case mnStackID
                Case Franson.BlueTools.StackID.Microsoft
                    strStackID = "Microsoft BT stack"
                Case Franson.BlueTools.StackID.WidComm
                    strStackID = "WidComm BT stack"
                Case Else
                    strStackID = "Unknown BT stack"
            End Select

            gobjStartLog.Entry("Bluetooth - " & strStackID)
            ' Networks may be empty. Only the first network's stack version is logged.
            If m_manager.Networks.GetLength(0) > 0 Then
                gobjStartLog.Entry("Stack version - " & m_manager.Networks(0).StackVersion.ToString())
            Else
                gobjStartLog.Entry("Manager has no network")
            End If

            m_manager.Parent = Nothing

            ' Or combines the two flags, so connections need both authentication and encryption.
            m_manager.SecurityPolicy = SecurityPolicy.RequireAuth Or SecurityPolicy.RequireEncryption
            gobjStartLog.Entry("Security policy set.")


            ' Starts the scan cycle 3 s from now and requests a full list rebuild on the first
            ' completion.
            tmrScan.Interval = 3000
            tmrScan.Enabled = True
            gobjStartLog.Entry("Timer set.")
            mbGetDeviceList = True

        Catch ex As Exception
            gobjStartLog.Entry("Exception in frmBluetooth_Initialize.")
            gobjStartLog.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' An interval of 1 ms makes the next scan tick almost immediate. tmrScan_Tick puts the
    ''' interval back to 3000.
    ''' </summary>
    Public Sub AllowDiscovery(ByVal bDiscoverNow As Boolean)
        mbAllowDiscovery = True
        If bDiscoverNow = True Then
            tmrScan.Interval = 1
        End If
        tmrScan.Enabled = True
    End Sub
    Public Sub SuspendDiscovery()
        mbAllowDiscovery = False
    End Sub
    ''' <summary>
    ''' The timer acts as one-shot: it is disabled here and only re-enabled by DoDiscovery (when a
    ''' discovery is still pending) or by AllowDiscovery.
    ''' </summary>
    Private Sub tmrScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScan.Tick
        Dim objLogger As cLogger


        tmrScan.Enabled = False

        tmrScan.Interval = 3000

        For Each objLogger In mobjLoggers
            ' Example: a LastReplyTime 50 s ago gives 50 > 45, so DeviceLost is raised and the
            ' logger leaves both the combo and the collection. Exactly 45 s is kept.
            If DateDiff(DateInterval.Second, objLogger.LastReplyTime, DateTime.Now) > 45 Then
                RaiseEvent DeviceLost(objLogger.Key)
                cboLoggers.Items.Remove(objLogger.LoggerName)
                mobjLoggers.Remove(objLogger.Key)
            End If
        Next


        DoDiscovery()

    End Sub
    ''' <summary>
    ''' The kill flag is set before DoEvents, so any queued discovery-completed or error handlers
    ''' that run during the pump return early. The loggers are cleared before the manager is
    ''' disposed.
    ''' </summary>
    Public Sub Closedown()
        Dim logger As cLogger

        gobjCommsLog.Entry("frmBluetooth_Closedown entry.")
        mbKillFlag = True

        Application.DoEvents()

        If mobjLoggers IsNot Nothing Then
            For Each logger In mobjLoggers
                mobjLoggers.Remove(logger.Key)
            Next
        End If

        gobjCommsLog.Entry("m_manager.Dispose called.")
        If m_manager IsNot Nothing Then
            m_manager.Parent = Nothing
            m_manager.Dispose()
        End If

        gobjCommsLog.Entry("frmBluetooth_Closedown exit.")

    End Sub
    ''' <summary>
    ''' Starts no radio discovery itself. It only asks the next completion for a full rebuild and
    ''' raises DiscoveryCompleted so the host can react. The handlers call it when a device has no
    ''' name.
    ''' </summary>
    Public Sub DiscoverDevices()
        gobjCommsLog.Entry("frmBluetooth_DiscoverDevices called")
        mbGetDeviceList = True
        RaiseEvent DiscoveryCompleted()

    End Sub
    ''' <summary>
    ''' Uses only the first network. If a discovery is already pending, it re-arms the scan timer to
    ''' try again in 3 s. Otherwise it starts an asynchronous discovery whose results arrive through
    ''' the m_network handlers.
    ''' </summary>
    Private Sub DoDiscovery()
        Dim bluetoothNetworks As Network()
        Dim e As BlueToolsException

        gobjCommsLog.Entry("frmBluetooth_DoDiscovery entry")

        If mbAllowDiscovery = True Then
            Try
                bluetoothNetworks = m_manager.Networks

                gobjCommsLog.Entry("Networks count = " & bluetoothNetworks.Length)

                ' An empty Networks array makes this index throw. The exception is caught below as
                ' a non-BlueTools exception.
                m_network = bluetoothNetworks(0)

                gobjCommsLog.Entry("Network set")

                If m_network IsNot Nothing Then

                    If m_network.DiscoveryPending = False Then
                        m_network.DiscoverDevicesAsync()
                        gobjCommsLog.Entry("Asynchronous device discovery initiated.")
                    Else
                        gobjCommsLog.Entry("Discovery pending.")
                        tmrScan.Enabled = True
                    End If
                End If

            Catch ex As Exception

                ' BlueTools errors are only logged with their error code. Other exceptions may
                ' also be shown to the user.
                If TypeOf ex Is BlueToolsException Then
                    e = CType(ex, BlueToolsException)
                    gobjCommsLog.Entry("frmBluetooth_DoDiscovery BlueToolsException - Error code = " & CType(e.ErrorCode, String) & " : " & e.Message)
                Else
                    If gbShowErrorMessages Then
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    gobjCommsLog.Entry("frmBluetooth_DoDiscovery Exception - " & ex.Message)
                End If

            End Try
        End If
        gobjCommsLog.Entry("frmBluetooth_DoDiscovery exit" & vbCrLf)

    End Sub

    
    ''' <summary>
    ''' Fires once per device on the library's thread and re-posts itself to the UI thread.
    ''' DiscoveryCompletedDelegate is used because its signature matches. In incremental mode each
    ''' new logger is added here; in full mode this handler only updates the label.
    ''' </summary>
    Private Sub m_network_DeviceDiscovered(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs) Handles m_network.DeviceDiscovered
        Dim objLogger As cLogger
        Dim objDevice As Device
        Dim discoveryEventArgs As DiscoveryEventArgs
        Dim bSpcFound As Boolean
        Dim paramList() As Object

        If Me.InvokeRequired Then
            Me.BeginInvoke(New DiscoveryCompletedDelegate(AddressOf m_network_DeviceDiscovered), sender, eventArgs)
            Exit Sub
        End If

        gobjCommsLog.Entry("m_network_DeviceDiscovered entry")

        If mbGetDeviceList = False Then
            discoveryEventArgs = CType(eventArgs, DiscoveryEventArgs)
            objDevice = DirectCast(discoveryEventArgs.Discovery, Device)
            ' A device without a name requests a full rebuild instead of being examined.
            If objDevice.Name = Nothing Then
                gobjCommsLog.Entry("Device name is null.")
                DiscoverDevices()
            Else
                bSpcFound = False

                ' Example: "SPCmini-07" lowercases to contain "spcmini", so InStr returns 1 and
                ' the device counts as a logger. An exact "WT12" is also accepted here, but the
                ' completion handler does not accept it.
                If InStr(objDevice.Name.ToLower, "spcmini") > 0 Or objDevice.Name = "WT12" Then
                    bSpcFound = True
                End If

                If bSpcFound = True Then
                    gobjCommsLog.Entry("SPC Mini found: " & objDevice.Name)

                    objLogger = New cLogger(AppStrings)
                    ' AndAlso means SetDevice is tried only for names not already in the
                    ' collection. A logger is added only if it also answers RefreshStatus.
                    If mobjLoggers.ContainsName(objDevice.Name) = False AndAlso objLogger.SetDevice(objDevice) Then
                        If objLogger.RefreshStatus(ReadMode.OK) Then
                            mobjLoggers.Add(objLogger)
                            cboLoggers.Items.Add(objLogger.LoggerName)
                            RaiseEvent DeviceFound(objLogger.Key, objLogger.LoggerName)
                        End If
                    End If
                Else
                    ' Non-logger devices are reported with their name as both key and display
                    ' name.
                    RaiseEvent DeviceFound(objDevice.Name, objDevice.Name)
                End If
            End If
        Else
            If Me.Visible Then

                Dim discoveryEventArgs2 As DiscoveryEventArgs = CType(eventArgs, DiscoveryEventArgs)
                Dim objDevice2 As Device = DirectCast(discoveryEventArgs2.Discovery, Device)

                If objDevice2.Name IsNot Nothing AndAlso InStr(objDevice2.Name.ToLower, "spcmini") > 0 Then
                    paramList = New Object() {"SPC Mini found - connecting..."}
                    ' This already runs on the UI thread, so Invoke runs SetLabel1 synchronously.
                    Label1.Invoke(New SetLabel1Delegate(AddressOf SetLabel1), paramList)
                End If

            End If

                gobjCommsLog.Entry("Full refresh mode set.")

        End If

        gobjCommsLog.Entry("m_network_DeviceDiscovered exit" & vbCrLf)

    End Sub
    Public Delegate Sub SetLabel1Delegate(ByVal strText As String)
    Private Sub SetLabel1(ByVal strText As String)

        Label1.Text = strText

    End Sub

    Public Delegate Sub SetFoundModeDelegate()

    Public Delegate Sub AddLoggerNameToListDelegate(ByVal strLoggerName As String)
    Private Sub AddLoggerNameToList(ByVal strLoggerName As String)

        cboLoggers.Items.Add(strLoggerName)

    End Sub
    ''' <summary>
    ''' tmrTimeout_Tick looks entries up by ToString(), so the kind of object added to the combo
    ''' decides the key used there.
    ''' </summary>
    Public Delegate Sub AddLoggerToListDelegate(ByRef objLogger As cLogger)
    Private Sub AddLoggerToList(ByRef objLogger As cLogger)

        cboLoggers.Items.Add(objLogger)

    End Sub
    Public Delegate Sub AddDeviceToListDelegate(ByRef objDevice As Device)

    Private Sub AddDeviceToList(ByRef objDevice As Device)

        cboLoggers.Items.Add(objDevice)

    End Sub
    Public Delegate Sub ClearDeviceListDelegate()
    Private Sub ClearDeviceList()
        cboLoggers.Items.Clear()
    End Sub

    Private Delegate Sub DiscoveryCompletedDelegate(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs)

    ''' <summary>
    ''' Full mode clears the combo, raises ClearDevices and walks every discovered device.
    ''' Incremental mode adds only loggers whose names are not yet known. In both modes a logger is
    ''' kept only if SetDevice succeeds and it answers one status request.
    ''' </summary>
    Private Sub m_network_DeviceDiscoveryCompleted(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs) Handles m_network.DeviceDiscoveryCompleted

        Dim bSpcFound As Boolean
        Dim bFound As Boolean
        Dim objDevice As Device
        Dim objLogger As cLogger
        Dim paramList() As Object
        Dim bSpcFoundInThisChunk As Boolean

        ' The kill flag is checked before marshalling, so nothing is queued to the UI once
        ' shutdown has begun.
        If mbKillFlag = True Then
            Exit Sub
        End If

        If Me.InvokeRequired Then
            Me.BeginInvoke(New DiscoveryCompletedDelegate(AddressOf m_network_DeviceDiscoveryCompleted), sender, eventArgs)
            Exit Sub
        End If

        gobjCommsLog.Entry("m_network_DiscoveryCompleted entry")


        If mbGetDeviceList = True Then


            cboLoggers.Items.Clear()
            RaiseEvent ClearDevices()

            gobjCommsLog.Entry("Logger tree cleared")

            bFound = False
            For Each objDevice In m_network.Devices

                gobjCommsLog.Entry("Device name = " & objDevice.Name)


                ' One nameless device ends the whole pass. DiscoverDevices requests a rebuild and
                ' raises DiscoveryCompleted itself, so the final raise below is skipped.
                If objDevice.Name = Nothing Then ''7servers crash when no name devices are asked for attributes
                    DiscoverDevices()
                    Exit Sub
                End If



                bSpcFound = False

                If InStr(objDevice.Name.ToLower, "spcmini") > 0 Then
                    bSpcFound = True
                End If


                If bSpcFound Then
                    If Me.Visible Then

                        paramList = New Object() {AppStrings.BtLabelDiscoverFoundConnecting}
                        Label1.Invoke(New SetLabel1Delegate(AddressOf SetLabel1), paramList)

                    End If

                    objLogger = New cLogger(AppStrings)

                    ''If the logger does not respond after one try it's discarded, something went wrong
                    If objLogger.SetDevice(objDevice) Then
                        If objLogger.RefreshStatus(ReadMode.OK) Then
                            bFound = True
                            mobjLoggers.Add(objLogger)
                            cboLoggers.Items.Add(objLogger.LoggerName)
                            RaiseEvent DeviceFound(objLogger.Key, objLogger.LoggerName)
                        Else
                            gobjCommsLog.Entry("No status reply from " & objDevice.Name)
                        End If
                    End If
                Else
                    RaiseEvent DeviceFound(objDevice.Name, objDevice.Name)
                End If


            Next

            ' When hidden, full mode ends after one rebuild. When visible, it ends only if a
            ' logger was found, and the form switches to found mode. Otherwise the next completion
            ' rebuilds again.
            If Me.Visible = False Then
                mbGetDeviceList = False
            Else
                If bFound = True Then
                    mbGetDeviceList = False

                    Me.Invoke(New SetFoundModeDelegate(AddressOf SetFoundMode))
                Else
                    gobjCommsLog.Entry("Discover devices initiated")
                End If
            End If
        Else
            ' Incremental pass: nothing is cleared, and names already in mobjLoggers are skipped.
            For Each objDevice In m_network.Devices

                gobjCommsLog.Entry("Device name = " & objDevice.Name)

                If objDevice.Name = Nothing Then
                    DiscoverDevices()
                    Exit Sub
                End If

                bSpcFoundInThisChunk = False

                If InStr(objDevice.Name.ToLower, "spcmini") > 0 Then
                    bSpcFoundInThisChunk = True
                End If

                If bSpcFoundInThisChunk = True Then
                    If mobjLoggers.ContainsName(objDevice.Name) = False Then
                        objLogger = New cLogger(AppStrings)
                        If objLogger.SetDevice(objDevice) Then
                            If objLogger.RefreshStatus(ReadMode.OK) Then
                                mobjLoggers.Add(objLogger)
                                cboLoggers.Items.Add(objLogger.LoggerName)

                                RaiseEvent DeviceFound(objLogger.Key, objLogger.LoggerName)
                            End If
                        End If

                    End If
                Else
                    RaiseEvent DeviceFound(objDevice.Name, objDevice.Name)
                End If
            Next

        End If

        ' The flag is checked again because Closedown may have started while devices were being
        ' queried.
        If Not mbKillFlag Then
            RaiseEvent DiscoveryCompleted()
        End If

        gobjCommsLog.Entry("m_network_DiscoveryCompleted exit" & vbCrLf)
    End Sub
    Private Sub m_network_DeviceDiscoveryStarted(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs) Handles m_network.DeviceDiscoveryStarted
        gobjCommsLog.Entry("m_network_DiscoveryStarted" & vbCrLf)

    End Sub
    ''' <summary>
    ''' The cast runs before marshalling, on the calling thread. Loggers whose Name equals the lost
    ''' device's name are removed from the combo and the collection, and DeviceLost reports their
    ''' key.
    ''' </summary>
    Private Sub m_network_DeviceLost(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs) Handles m_network.DeviceLost
        Dim objDevice As Device
        Dim objLogger As cLogger
        Dim discoveryEventArgs As DiscoveryEventArgs = CType(eventArgs, DiscoveryEventArgs)

        If Me.InvokeRequired Then
            Me.BeginInvoke(New DiscoveryCompletedDelegate(AddressOf m_network_DeviceLost), sender, eventArgs)
            Exit Sub
        End If

        objDevice = CType(discoveryEventArgs.Discovery, Device)

        gobjCommsLog.Entry("m_network_DeviceLost: " & objDevice.Name & vbCrLf)

        For Each objLogger In mobjLoggers
            If objLogger.Name = objDevice.Name Then
                RaiseEvent DeviceLost(objLogger.Key)
                cboLoggers.Items.Remove(objLogger.Name)
                mobjLoggers.Remove(objLogger.Key)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only BlueTools exception events are handled. No network service and a timed-out operation
    ''' both raise NetworkLost. Other error codes are only logged.
    ''' </summary>
    Private Sub m_network_Error(ByVal sender As Object, ByVal eventArgs As Franson.BlueTools.BlueToolsEventArgs) Handles m_network.Error
        Dim ex1 As ErrorEventArgs
        Dim bEndSearchTimeout As Boolean

        If mbKillFlag Then
            Exit Sub
        End If

        If (eventArgs.EventType = EventType.BlueToolsException) Then
            ex1 = CType(eventArgs, ErrorEventArgs)
            gobjCommsLog.Entry("m_network_Error: " & ex1.ErrorCode & " " & ex1.Message & vbCrLf)

            bEndSearchTimeout = (ex1.ErrorCode = Framework.OperationAbortedByTimeout)

            If ex1.ErrorCode = WindowsSockets.NoNetworkService Then
                RaiseEvent NetworkLost()

            ElseIf bEndSearchTimeout Then
                RaiseEvent NetworkLost()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Passes the collection's rename notification on unchanged to this form's subscribers.
    ''' </summary>
    Private Sub mobjLoggers_LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String) Handles mobjLoggers.LoggerNameChanged

        RaiseEvent LoggerNameChanged(strNewName, strLoggerKey)

    End Sub

End Class
