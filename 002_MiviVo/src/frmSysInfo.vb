' Shows a diagnostics form about the current Windows user, the operating system, the UAC setting,
' and the current user's access to the program's data files and to standard system folders. On
' load it fills the labels, then fills two grids: one for the program's own data folder and files,
' and one for system folders. Each grid row comes from probing a path with GetPermissions
' (folders) or GetFilePermissions (files), which report browse, read and write flags through ByRef
' arguments. Those flags then go to AddRow or AddPPPRow, which add the row only if the path
' exists. Double-clicking a row opens the path in Explorer or Notepad. The localized string table
' must be loaded in the constructor before Load runs, since every label text comes from it.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Threading
Imports System.Threading.Thread

Public Class frmSysInfo

    ''' <summary>
    ''' Localized string table for this form, set once by PopulateString from the language library's
    ''' current language; it is Nothing until the constructor has run that method.
    ''' </summary>
    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' Runs after the constructor, so AppStrings is already set; the OS name and version written
    ''' here replace the caption texts that PopulateString placed in lblWinName and lblWinVersion.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wi As WindowsIdentity = WindowsIdentity.GetCurrent()

        lblCurrentUser.Text = wi.Name
        ' Role names are joined in a fixed order (administrator, user, guest, power user), and ",
        ' " is added only when something is already in the string. For a member of Administrators
        ' and Users the label reads the administrator string, ", ", then the user string; with no
        ' match the label is empty.
        Dim strRoles As String = ""

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

            strRoles += AppStrings.SysInfoRoleAdmin
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.User) Then
            If strRoles <> "" Then strRoles += ", "
            strRoles += AppStrings.SysInfoRoleUser
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Guest) Then
            If strRoles <> "" Then strRoles += ", "
            strRoles += AppStrings.SysInfoRoleGuest
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.PowerUser) Then
            If strRoles <> "" Then strRoles += ", "
            strRoles += AppStrings.SysInfoRolePowerUser
        End If
        lblCurrentPrinciple.Text = strRoles

        lblWinName.Text = My.Computer.Info.OSFullName
        lblWinVersion.Text = My.Computer.Info.OSVersion

        ' Registry.GetValue returns Nothing when the Policies\System key is absent, and the ""
        ' default when the key exists but EnableLUA does not. The value is converted to a string
        ' implicitly, so a DWORD of 1 becomes "1".
        Dim sEnabled As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", "")
        ' When the key is missing, the UAC label is left as it was; a missing value (empty string)
        ' or any value other than "1" shows as disabled.
        If Not sEnabled Is Nothing Then
            If sEnabled = "1" Then
                lblUACEnabled.Text = AppStrings.SysInfoEnabled
            Else
                lblUACEnabled.Text = AppStrings.SysInfoDisabled
            End If

        End If

        ' The program's own items are listed first, then the standard system folders; each method
        ' fills its own grid.
        ShowPPPItems()
        ShowSystemFolders()
    End Sub

    ''' <summary>
    ''' Lists the program's data folder and its data files in the PPP grid. The same three flag
    ''' variables are reused for every item; if a file is missing, GetFilePermissions leaves them as
    ''' the previous item set them, which is harmless because AddPPPRow then adds no row.
    ''' </summary>
    Private Sub ShowPPPItems()
        Dim sName, sPath As String
        ' These are passed by reference by position, so they hold browse, read and write in that
        ' order, whatever their names say.
        Dim bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning As Boolean
        sName = ""
        sPath = ""
        bAccessWithoutWarning = False
        bHighAccessWithoutWarning = False
        bPopupWarning = False

        'Data Folder
        sName = AppStrings.SysInfoDataFolder
        sPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        ' The data folder is a directory, so it goes through GetPermissions directly; every later
        ' entry is a file.
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Survey Folder
        sName = AppStrings.SysInfoSurveyFolder
        ' The file name is appended straight onto GetDataPath() with no separator added here. The
        ' ".txt" ending is also what makes AddPPPRow test for a file rather than a folder.
        sPath = GetDataPath() & "SurveyFolders.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Calibration File
        sName = AppStrings.SysInfoCalibrationFile
        sPath = GetDataPath() & "Calibration.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Costs file
        sName = AppStrings.SysInfoCostFile
        sPath = GetDataPath() & "Costs.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Emissions file
        sName = AppStrings.SysInfoEmissionsFile
        sPath = GetDataPath() & "CO2Factors.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Calorific Values File
        sName = AppStrings.SysInfoCVFile
        sPath = GetDataPath() & "CalorificValues.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'FTP Servers
        sName = AppStrings.SysInfoFTPServers
        sPath = GetDataPath() & "FTPServers.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Units XML
        sName = AppStrings.SysInfoUnitsFile
        sPath = GetDataPath() & "Units.txt"
        GetFilePermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddPPPRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

    End Sub


    ''' <summary>
    ''' Lists standard Windows folders with the current user's browse, read and write access in
    ''' DataGridView1; folders that do not exist on this machine get no row.
    ''' </summary>
    Private Sub ShowSystemFolders()
        Dim sName As String
        Dim sPath As String
        Dim bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning As Boolean
        sName = ""
        sPath = ""
        bAccessWithoutWarning = False
        bHighAccessWithoutWarning = False
        bPopupWarning = False

        'Application
        sName = AppStrings.FolderApplication
        sPath = My.Application.Info.DirectoryPath
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'All Users Application Data
        sName = AppStrings.FolderAppDataAll
        sPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Current User Application Data
        sName = AppStrings.FolderAppDataCurrent
        sPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Desktop
        sName = AppStrings.FolderDesktop
        sPath = My.Computer.FileSystem.SpecialDirectories.Desktop
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'My Documents
        sName = AppStrings.FolderMyDocuments
        sPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Program Files
        sName = AppStrings.FolderProgramFiles
        sPath = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Programs
        sName = AppStrings.FolderPrograms
        sPath = My.Computer.FileSystem.SpecialDirectories.Programs
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Temp
        sName = AppStrings.FolderTemp
        sPath = My.Computer.FileSystem.SpecialDirectories.Temp
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'System
        sName = AppStrings.FolderSystem
        sPath = Environment.SystemDirectory
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'VirtualStore
        sName = AppStrings.FolderVirtualStore
        ' The VirtualStore path is built by hand under local application data. It ends in a
        ' backslash, which GetPermissions turns into a slash on Unix.
        sPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        sPath += "\VirtualStore\"
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)

        'Roaming VirtualStore
        sName = AppStrings.FolderRoamingVirtualStore
        sPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        sPath += "\VirtualStore\"
        GetPermissions(sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
        AddRow(sName, sPath, bAccessWithoutWarning, bHighAccessWithoutWarning, bPopupWarning)
    End Sub

    ''' <summary>
    ''' Opens the selected system folder in Explorer, but only if its Browse cell is true. Cells are
    ''' read here by column name while AddRow writes them by index, so the grid must keep Folder,
    ''' Path, Browse, Read and Write as its first five columns in that order.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim iRow As Integer = DataGridView1.SelectedRows(0).Index
            Dim sPath As String = DataGridView1.Rows(iRow).Cells("Path").Value

            'check permissions
            Dim bBrowse As Boolean

            ' The cell holds the Boolean stored by AddRow, converted here implicitly.
            bBrowse = DataGridView1.Rows(iRow).Cells("Browse").Value
            If bBrowse Then System.Diagnostics.Process.Start("explorer.exe", sPath)

        End If

    End Sub

    ''' <summary>
    ''' Text files open in Notepad and anything else (the data folder) opens in Explorer; no
    ''' permission flag is consulted here.
    ''' </summary>
    Private Sub DataGridViewPPP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewPPP.DoubleClick
        If DataGridViewPPP.SelectedRows.Count > 0 Then
            Dim iRow As Integer = DataGridViewPPP.SelectedRows(0).Index
            Dim sPath As String = DataGridViewPPP.Rows(iRow).Cells("PPPPath").Value

            If sPath.EndsWith(".txt") Then System.Diagnostics.Process.Start("notepad.exe", sPath) _
            Else System.Diagnostics.Process.Start("explorer.exe", sPath)
        End If
    End Sub

    ''' <summary>
    ''' Adds a row only when the folder exists, writing the name, path and the three flags to
    ''' columns 0 to 4 in that order. The parameters are typed Object, so sPath is converted to a
    ''' string for DirectoryExists.
    ''' </summary>
    Private Sub AddRow(ByVal sFolder As Object, ByVal sPath As Object, ByVal bBrowse As Object, ByVal bRead As Object, ByVal bWrite As Object)
        If My.Computer.FileSystem.DirectoryExists(sPath) Then
            Dim iRow As Integer = DataGridView1.Rows.Add()
            DataGridView1.Rows(iRow).Cells(0).Value = sFolder
            DataGridView1.Rows(iRow).Cells(1).Value = sPath
            DataGridView1.Rows(iRow).Cells(2).Value = bBrowse
            DataGridView1.Rows(iRow).Cells(3).Value = bRead
            DataGridView1.Rows(iRow).Cells(4).Value = bWrite

        End If

    End Sub

    ''' <summary>
    ''' The path's ending, compared case-insensitively, decides whether it is checked as a file or
    ''' as a folder. An item that is not on disk produces no row, so flags left over from an earlier
    ''' item are never shown.
    ''' </summary>
    Private Sub AddPPPRow(ByVal sItem As String, ByVal sPath As String, ByVal bBrowse As Boolean, ByVal bRead As Boolean, ByVal bWrite As Boolean)
        Dim bExists As Boolean = False
        If sPath.ToLower.EndsWith(".txt") Then
            If My.Computer.FileSystem.FileExists(sPath) Then bExists = True
        Else
            If My.Computer.FileSystem.DirectoryExists(sPath) Then bExists = True
        End If

        If bExists Then
            Dim iRow As Integer = DataGridViewPPP.Rows.Add()
            DataGridViewPPP.Rows(iRow).Cells(0).Value = sItem
            DataGridViewPPP.Rows(iRow).Cells(1).Value = sPath
            DataGridViewPPP.Rows(iRow).Cells(2).Value = bBrowse
            DataGridViewPPP.Rows(iRow).Cells(3).Value = bRead
            DataGridViewPPP.Rows(iRow).Cells(4).Value = bWrite
        End If

    End Sub

    ''' <summary>
    ''' A file's access is taken from its containing folder, with write then cleared when the file's
    ''' read-only attribute is set. A missing file leaves all three ByRef flags as the caller had
    ''' them.
    ''' </summary>
    Public Sub GetFilePermissions(ByVal sFile As String, ByRef bBrowse As Boolean, ByRef bRead As Boolean, ByRef bWrite As Boolean)
        If My.Computer.FileSystem.FileExists(sFile) Then
            Dim fi As System.IO.FileInfo
            fi = My.Computer.FileSystem.GetFileInfo(sFile)
            Dim sDir As String = fi.DirectoryName
            GetPermissions(sDir, bBrowse, bRead, bWrite)

            Dim sec As FileSecurity
            If Environment.OSVersion.Platform <> PlatformID.Unix Then sec = fi.GetAccessControl()
            ' A read-only file cannot be written even if its folder allows it, so only the write
            ' flag is lowered; browse and read stay as the folder reported them.
            If fi.IsReadOnly = True Then bWrite = False
        End If
    End Sub

    ' Mono has no Windows access rules (GetAccessControl throws PlatformNotSupportedException), so on
    ' Unix the system answers with access(2): mode 1 search, 4 read, 2 write; 0 means allowed.
    Private Declare Function access Lib "libc" (ByVal sPath As String, ByVal nMode As Integer) As Integer

    ''' <summary>
    ''' Sets browse, read and write for the current user on a folder. A missing folder gives all
    ''' three as false. On Unix the three access calls answer directly; on Windows the folder's
    ''' access rules are scanned.
    ''' </summary>
    Public Sub GetPermissions(ByVal sFolder As String, ByRef bBrowse As Boolean, ByRef bRead As Boolean, ByRef bWrite As Boolean)
        If Not My.Computer.FileSystem.DirectoryExists(sFolder) Then
            bBrowse = False
            bRead = False
            bWrite = False
            Exit Sub
        End If
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Backslashes are converted so that paths built with Windows separators, such as the
            ' VirtualStore ones, resolve under Unix.
            Dim sUnixFolder As String = sFolder.Replace("\", "/")
            bBrowse = (access(sUnixFolder, 1) = 0)
            bRead = (access(sUnixFolder, 4) = 0)
            bWrite = (access(sUnixFolder, 2) = 0)
            Exit Sub
        End If

        Dim di As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(sFolder)
        Dim attrs As FileAttributes = di.Attributes
        Dim dirAcl As DirectorySecurity = di.GetAccessControl
        ' The two True arguments include both explicit and inherited rules; identities come back
        ' as account names, which are matched below against the user and the principal's roles.
        Dim aclRules As AuthorizationRuleCollection = dirAcl.GetAccessRules(True, True, Type.GetType("System.Security.Principal.NTAccount"))

        Dim UserName As String = My.User.Name
        Dim wi As WindowsIdentity = WindowsIdentity.GetCurrent
        ' CurrentPrincipal comes from the imported Thread class; the role check below uses it to
        ' match group rules.
        Dim p As WindowsPrincipal = CType(CurrentPrincipal, WindowsPrincipal)

        Dim bCanBrowse As Boolean = False
        Dim bCanNotBrowse As Boolean = False
        Dim bHasRead As Boolean = False
        Dim bHasWrite As Boolean = False
        Dim bCannotRead As Boolean = False
        Dim bCannotWrite As Boolean = False

        ' Only rules for the current user, or for a group the principal belongs to, count. Each
        ' right is tracked by an allow flag and a deny flag, so any deny overrides every allow
        ' whatever order the rules come in.
        For Each aclRule As AccessRule In aclRules
            Dim rule As FileSystemAccessRule = CType(aclRule, FileSystemAccessRule)

            If wi.User = rule.IdentityReference Or p.IsInRole(rule.IdentityReference.Value) Then

                'read
                If (rule.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                    If rule.AccessControlType = AccessControlType.Allow Then
                        bCanBrowse = True
                    ElseIf rule.AccessControlType = AccessControlType.Deny Then
                        bCanNotBrowse = True
                    End If
                End If

                ' The mask test requires all bits of FileSystemRights.Read, so a rule granting
                ' only ReadData sets browse but not read. ReadAndExecute and FullControl contain
                ' the whole Read set.
                If (rule.FileSystemRights And FileSystemRights.Read) = FileSystemRights.Read Then
                    If rule.AccessControlType = AccessControlType.Allow Then
                        bHasRead = True
                    ElseIf rule.AccessControlType = AccessControlType.Deny Then
                        bCannotRead = True
                    End If
                End If

                ' Likewise, all bits of Write must be present: Modify and FullControl pass, but a
                ' rule granting only WriteData does not.
                If (rule.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then
                    If rule.AccessControlType = AccessControlType.Allow Then
                        bHasWrite = True
                    ElseIf rule.AccessControlType = AccessControlType.Deny Then
                        bCannotWrite = True
                    End If
                End If
            End If
        Next

        ' A right holds only if some rule allows it and no rule denies it. Example: Users allows
        ' ReadAndExecute and the user's own account denies Write, so browse and read come out true
        ' and write false. With no matching rules all three are false.
        If bCanBrowse = True And bCanNotBrowse = False Then bBrowse = True Else bBrowse = False
        If bHasRead And bCannotRead = False Then bRead = True Else bRead = False
        If bHasWrite And bCannotWrite = False Then bWrite = True Else bWrite = False

    End Sub

    ''' <summary>
    ''' The string table is loaded here rather than in Load so that AppStrings is ready before
    ''' Form1_Load reads it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    ''' <summary>
    ''' Takes the current language from the language library and casts it to ApplicationStrings; a
    ''' language object of an incompatible type makes the CType throw. It then sets every label,
    ''' tab, grid header and the window title.
    ''' </summary>
    Private Sub PopulateString()
        m_appStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        'set text
        Label1.Text = AppStrings.SysInfoLabel1
        Label2.Text = AppStrings.SysInfoLabel2
        TabPageSystem.Text = AppStrings.SysInfoTabSystem
        Folder.HeaderText = AppStrings.SysInfoHeaderFolder
        Path.HeaderText = AppStrings.SysInfoHeaderPath
        Browse.HeaderText = AppStrings.SysInfoHeaderBrowse
        Read.HeaderText = AppStrings.SysInfoHeaderRead
        Write.HeaderText = AppStrings.SysInfoHeaderWrite
        TabPagePPP.Text = AppStrings.SysInfoTabPPP
        PPPItem.HeaderText = AppStrings.SysInfoHeaderItem
        PPPPath.HeaderText = AppStrings.SysInfoHeaderPath
        PPPBrowse.HeaderText = AppStrings.SysInfoHeaderBrowse
        PPPRead.HeaderText = AppStrings.SysInfoHeaderRead
        PPPWrite.HeaderText = AppStrings.SysInfoHeaderWrite
        Label3.Text = AppStrings.SysInfoLabel3
        lblWinName.Text = AppStrings.SysInfoLblWinName
        lblWinVersion.Text = AppStrings.SysInfoLblWinVersion
        lblUACCaption.Text = AppStrings.SysInfoLblUAC

        Me.Text = AppStrings.SysInfoTitle

    End Sub
End Class
