' Looks up and saves the default settings for a logger's pulse channels as XML files under the
' data path's Defaults\SPC_Pulse folder. GetDefaultChannel tries the file in the logger's own
' serial-number folder first, then the file in the shared Global folder, and builds a built-in
' electricity channel if neither can be read. SaveLoggerChannel creates any missing folders and
' writes the same channel to both the serial-number folder and the Global folder. Because of that,
' the channel last saved from any logger becomes the fallback for loggers that have no file of
' their own. Both the lookup and the save use the same file naming, ChannelN.xml.
Option Strict On
Option Explicit On
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml
Imports GarviFen

Public Class cSPPChannelManager

    Private m_SerialNumber As String
    ''' <summary>
    ''' Captured once, in the constructor, from whatever language is current at that moment.
    ''' </summary>
    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Public Sub New(ByVal SerialNumber As String)
        m_SerialNumber = SerialNumber
        PopulateString()
    End Sub

    Private Sub PopulateString()
        ' With Option Strict on, this throws InvalidCastException if the current language object
        ' is not an ApplicationStrings.
        m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)
    End Sub
    ReadOnly Property SerialNumber() As String
        Get
            Return m_SerialNumber
        End Get
    End Property

    'This will attempt to find the channel description in the following locations
    'SN\ChannelX.xml  ....  Data path, SPC_Pulse, SerialNumber, ChannelX.xml
    'Global\ChannelZ.xml  ....  Data path, SPC_Pulse, Global, ChannelX.xml
    'Failing that, it will revert to Channel X
    Public Function GetDefaultChannel(ByVal nIndex As Integer) As cPulseChannel
        Dim objChannel As cPulseChannel

        ' Only channel indices 1 to 3 are served. For example, nIndex 3 is resolved, while 0, 4 or
        ' a negative index returns Nothing.
        If nIndex > 0 And nIndex < 4 Then

            ' A file specific to this serial number takes priority over the shared Global file for
            ' the same channel index.
            objChannel = GetLoggerChannel(nIndex)
            If Not objChannel Is Nothing Then
                Return objChannel
            End If

            objChannel = GetGlobalChannel(nIndex)
            If Not objChannel Is Nothing Then
                Return objChannel
            End If

            ' Neither file could be read, so a default is built: for nIndex 2 the description is
            ' "Channel 2", kWh of electricity, every conversion factor 1.0, and the CO2 factor
            ' from application settings.
            objChannel = New cPulseChannel
            With objChannel
                .Description = "Channel " & nIndex
                .Utility = Me.AppStrings.Electricity
                .Units = "kWh"
                .PulsesPerUnit = 1.0
                .StandardUnitsFactor = 1.0
                .MeterFactor = 1.0
                .CalorificValue = 1.0
                .CalorificValuekWhFactor = 1.0
                .CO2Factor = My.Settings.DefaultCO2Factor
            End With
            Return objChannel

        Else

            'Channel 0 is not used!
            Return Nothing

        End If
    End Function

    Private Function GetLoggerChannel(ByVal nIndex As Integer) As cPulseChannel
        Dim strLoc As String
        Dim objChan As cPulseChannel
        Dim objRead As StreamReader
        Dim objSerializer As XmlSerializer

        ' The data path is joined directly to the folder names, so it has to end in a separator.
        ' Example result: <data path>Defaults\SPC_Pulse\<serial>\Channel2.xml.
        strLoc = modMain.GetDataPath & "Defaults\SPC_Pulse\" & Me.SerialNumber & "\"
        If My.Computer.FileSystem.DirectoryExists(strLoc) Then
            strLoc = strLoc & "Channel" & nIndex & ".xml"
            If My.Computer.FileSystem.FileExists(strLoc) Then
                objRead = Nothing
                Try
                    objChan = New cPulseChannel
                    objSerializer = New XmlSerializer(GetType(cPulseChannel))
                    objRead = New StreamReader(strLoc)
                    ' Any open or deserialization error is caught below and ends in Nothing, so a
                    ' missing or corrupt file sends the caller on to the next location.
                    objChan = CType(objSerializer.Deserialize(objRead), cPulseChannel)
                    objRead.Close()
                    Return objChan
                Catch ex As Exception
                    ' objRead stays Nothing if the failure happened before the reader was opened,
                    ' hence the check before closing.
                    If Not objRead Is Nothing Then objRead.Close()
                    'Otherwise do nowt!
                End Try
            End If
        End If
        Return Nothing
    End Function

    Private Function GetGlobalChannel(ByVal nIndex As Integer) As cPulseChannel
        Dim strLoc As String
        Dim objChan As cPulseChannel
        Dim objRead As StreamReader
        Dim objSerializer As XmlSerializer

        ' The same read as GetLoggerChannel, but from the folder shared by all serial numbers.
        strLoc = modMain.GetDataPath & "Defaults\SPC_Pulse\Global\"
        If My.Computer.FileSystem.DirectoryExists(strLoc) Then
            strLoc = strLoc & "Channel" & nIndex & ".xml"
            If My.Computer.FileSystem.FileExists(strLoc) Then
                objRead = Nothing
                Try
                    objChan = New cPulseChannel
                    objSerializer = New XmlSerializer(GetType(cPulseChannel))
                    objRead = New StreamReader(strLoc)
                    objChan = CType(objSerializer.Deserialize(objRead), cPulseChannel)
                    objRead.Close()
                    Return objChan
                Catch ex As Exception
                    If Not objRead Is Nothing Then objRead.Close()
                    'Otherwise do nowt!
                End Try
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Writes the channel twice: once to this serial number's folder and once to the Global folder.
    ''' Each missing folder level is created first.
    ''' </summary>
    Public Sub SaveLoggerChannel(ByVal nIndex As Integer, ByVal oChannel As cPulseChannel)
        Dim strLoc As String
        Dim strPath As String
        Dim strGlobalPath As String

        strPath = modMain.GetDataPath & "Defaults\"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strPath)
            Catch ex As Exception
                ' Only a failure to create the Defaults folder is reported. The later folder
                ' failures are silent, and the DirectoryExists checks that follow simply skip the
                ' writes.
                MsgBox(Me.AppStrings.LoggerMsg5, MsgBoxStyle.Critical)
            End Try
        End If
        If My.Computer.FileSystem.DirectoryExists(strPath) Then
            'Do SPC_Pulse folder
            strPath = strPath & "SPC_Pulse\"
            If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(strPath)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Taken before the serial number is appended, so Global\ ends up as a sibling of the
        ' serial-number folder, which is where GetGlobalChannel reads it.
        strGlobalPath = strPath

        If My.Computer.FileSystem.DirectoryExists(strPath) Then
            'Do Serial Number folder
            strPath = strPath & Me.SerialNumber & "\"
            If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(strPath)
                Catch ex As Exception
                End Try
            End If
        End If

        If My.Computer.FileSystem.DirectoryExists(strPath) Then

            strLoc = strPath & "Channel" & nIndex & ".xml"

            ' A write failure here is swallowed, and the Global copy below is still attempted.
            Try
                If My.Computer.FileSystem.FileExists(strLoc) Then
                    ' The existing file is sent to the Recycle Bin instead of being overwritten.
                    ' OnlyErrorDialogs means a failed delete can show a dialog to the user.
                    FileIO.FileSystem.DeleteFile(strLoc, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If

                ' The serializer uses the channel's runtime type, so a derived channel class is
                ' written with its own members.
                Dim objSerializer As New XmlSerializer(oChannel.GetType)
                Dim writer As XmlWriter = New XmlTextWriter(strLoc, System.Text.Encoding.UTF8)
                objSerializer.Serialize(writer, oChannel)
                writer.Close()

            Catch ex As Exception

            End Try

        End If

        'Do Global
        If My.Computer.FileSystem.DirectoryExists(strGlobalPath) Then
            ' This copy is why a channel saved from one logger becomes the default for every
            ' logger without its own ChannelN.xml.
            strGlobalPath = strGlobalPath & "Global\"
            If Not My.Computer.FileSystem.DirectoryExists(strGlobalPath) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(strGlobalPath)
                Catch ex As Exception
                End Try
            End If
        End If

        If My.Computer.FileSystem.DirectoryExists(strGlobalPath) Then

            strLoc = strGlobalPath & "Channel" & nIndex & ".xml"

            Try
                If My.Computer.FileSystem.FileExists(strLoc) Then
                    FileIO.FileSystem.DeleteFile(strLoc, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If

                Dim objSerializer As New XmlSerializer(oChannel.GetType)
                Dim writer As XmlWriter = New XmlTextWriter(strLoc, System.Text.Encoding.UTF8)
                objSerializer.Serialize(writer, oChannel)
                writer.Close()

            Catch ex As Exception

            End Try

        End If


    End Sub

End Class
