' Holds one logged survey: its logger and supply settings, its alarm thresholds, and the names of
' its files. The survey is stored as an XML metadata file next to a CSV data file with the same
' base name. LoadData pushes the survey's settings into its cData object and then has cData read
' the CSV. Save writes the metadata by XML-serializing the survey itself, and can rename both
' files to match the survey name. cSurveyDescription is a light summary produced by
' GetDescription. cSurveyListener re-raises notifications passed to it as events.
Option Strict On
Option Explicit On 

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Public Class cSurvey
    Implements ISurvey

#Region "Raise events for any observers"

    Friend Event LoadProgress(ByVal Percent As Short) Implements ISurvey.LoadProgress
    Public Event SurveySaved()

#End Region

#Region "Private Member Vars"

    ''' <summary>
    ''' Created together with the survey, and declared WithEvents so its load progress can be
    ''' forwarded through ISurvey. Its start date, end date and aggregation interval are exposed
    ''' below.
    ''' </summary>
    Private WithEvents mobjSurveyData As cData = New cData

    Private mobjOptions As cOptions
    Private mbShowHighAlarm As Boolean
    Private mbShowLowAlarm As Boolean
    Private mdblHighAlarm As Double
    Private mdblLowAlarm As Double
    Private mdblHighCostAlarm As Double
    Private mdblLowCostAlarm As Double

    Private mdatLogStartDate As Date
    Private mdatLogEndDate As Date
    Private mnLogIntervalSecs As Integer
    Private mnLogPoints As Long
    Private mstrFormat As String
    Private mstrLoggerType As String
    Private mstrLoggerName As String
    Private mstrSerialNumber As String
    Private mstrSurveyName As String
    Private mstrSurveyLocation As String
    Private mstrNotes As String
    Private mvarSupplyType As modMain.SupplyType
    ''' <summary>
    ''' Defaults to 240 V until it is set or deserialized.
    ''' </summary>
    Private msngVoltage As Single = 240.0!
    ''' <summary>
    ''' Filled with the current user name when the survey is constructed.
    ''' </summary>
    Private mstrCreatedBy As String = My.User.Name
    Private mbExternalCT As Boolean
    Private mnExternalCTPrimary As Integer
    Private mnExternalCTSecondary As Integer
    Private msngPowerFactor As Single
    Private msngPhaseImbalanceFactor As Single
    Private mnTariffID As Long = 1
    Private mstrFileName As String
    Private msngCO2Factor As Single
    ''' <summary>
    ''' The folder that holds both the XML and the CSV. LoadData and Save build their paths from it,
    ''' so it must be set before either is called.
    ''' </summary>
    Private m_FilePath As String

#End Region

    Public Sub New()
        mstrLoggerType = "SPC Mini"
        mstrLoggerName = "Unnamed Logger"
        mstrSerialNumber = Nothing
        mstrSurveyName = "New Survey"
        mstrNotes = Nothing
        mvarSupplyType = modMain.SupplyType.SinglePhase
        mbExternalCT = False
        mnExternalCTPrimary = 0
        mnExternalCTSecondary = 0
        ' The default base name is a fourteen-digit timestamp, year through second. It serves as
        ' Key until Save renames the files.
        mstrFileName = Format(Now, "yyyyMMddHHmmss")
        msngPowerFactor = 0.95!
        msngPhaseImbalanceFactor = 1.0!
        mstrFormat = "1.0"
        msngCO2Factor = modMain.gDefaultCO2Factor
    End Sub

    Public Property FilePath() As String Implements ISurvey.FilePath
        Get
            Return m_FilePath
        End Get
        Set(ByVal Value As String)
            m_FilePath = Value
        End Set
    End Property
    Public Property ShowHighAlarm() As Boolean
        Get
            Return mbShowHighAlarm
        End Get
        Set(ByVal Value As Boolean)
            mbShowHighAlarm = Value
        End Set
    End Property
    Public Property ShowLowAlarm() As Boolean
        Get
            Return mbShowLowAlarm
        End Get
        Set(ByVal Value As Boolean)
            mbShowLowAlarm = Value
        End Set
    End Property
    Public Property HighAlarm() As Double
        Get
            Return mdblHighAlarm
        End Get
        Set(ByVal Value As Double)
            mdblHighAlarm = Value
        End Set
    End Property
    Public Property LowAlarm() As Double
        Get
            Return mdblLowAlarm
        End Get
        Set(ByVal Value As Double)
            mdblLowAlarm = Value
        End Set
    End Property
    Public Property HighCostAlarm() As Double
        Get
            Return mdblHighCostAlarm
        End Get
        Set(ByVal Value As Double)
            mdblHighCostAlarm = Value
        End Set
    End Property
    Public Property LowCostAlarm() As Double
        Get
            Return mdblLowCostAlarm
        End Get
        Set(ByVal Value As Double)
            mdblLowCostAlarm = Value
        End Set
    End Property

    ''' <summary>
    ''' The same value as FileName, so it changes whenever Save renames the survey's files.
    ''' </summary>
    ReadOnly Property Key() As String
        Get
            Return mstrFileName
        End Get
    End Property

    Public Property Options() As cOptions Implements ISurvey.Options
        Get
            Return mobjOptions
        End Get
        Set(ByVal Value As cOptions)
            mobjOptions = Value
            ' Keeps cData's options in step with the survey's options.
            If Not mobjSurveyData Is Nothing Then
                mobjSurveyData.Options = Value
            End If
        End Set
    End Property
    Public Property PowerFactor() As Single
        Get
            Return msngPowerFactor
        End Get
        Set(ByVal Value As Single)
            Me.msngPowerFactor = Value
        End Set
    End Property
    Public Property PhaseImbalanceFactor() As Single
        Get
            Return msngPhaseImbalanceFactor
        End Get
        Set(ByVal Value As Single)
            msngPhaseImbalanceFactor = Value
        End Set
    End Property
    Public Property LoggerName() As String
        Get
            Return mstrLoggerName
        End Get
        Set(ByVal Value As String)
            mstrLoggerName = Value
        End Set
    End Property
    Public Property CO2Factor() As Single
        Get
            Return msngCO2Factor
        End Get
        Set(ByVal Value As Single)
            Me.msngCO2Factor = Value
        End Set
    End Property
    Public Property LoggerType() As String
        Get
            Return Me.mstrLoggerType
        End Get
        Set(ByVal Value As String)
            mstrLoggerType = Value
        End Set
    End Property

    Public Property LoggerSerialNumber() As String
        Get
            Return Me.mstrSerialNumber
        End Get
        Set(ByVal Value As String)
            mstrSerialNumber = Value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            Return mstrCreatedBy
        End Get
        Set(ByVal Value As String)
            mstrCreatedBy = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as the enum but exposed as Integer. CType does not check that the value
    ''' is a defined member.
    ''' </summary>
    Public Property SurveySupplyType() As Integer
        Get
            ' Returns the enum's underlying integer value.
            Return mvarSupplyType
        End Get
        Set(ByVal Value As Integer)
            mvarSupplyType = CType(Value, modMain.SupplyType)
        End Set
    End Property

    Public Property Voltage() As Single
        Get
            Return msngVoltage
        End Get
        Set(ByVal Value As Single)
            msngVoltage = Value
        End Set
    End Property

    Friend ReadOnly Property SurveyData() As cData
        Get
            Return mobjSurveyData
        End Get
    End Property
    'Read/write by GUI only: cData is filled and overwrites
    Public Property LogStartDate() As Date
        Get
            Return Me.mdatLogStartDate
        End Get
        Set(ByVal Value As Date)
            mdatLogStartDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Read from cData, not from the survey's own log start field.
    ''' </summary>
    ReadOnly Property StartDate() As Date
        Get
            Return Me.mobjSurveyData.StartDate
        End Get
    End Property

    ''' <summary>
    ''' Only assigned by LoadData. Before the first successful load it holds the default Date value.
    ''' </summary>
    ReadOnly Property LogEndDate() As Date
        Get
            Return mdatLogEndDate
        End Get
    End Property
    ReadOnly Property EndDate() As Date
        Get
            Return Me.mobjSurveyData.EndDate
        End Get
    End Property

    Public Property TariffID() As Long Implements ISurvey.TariffID
        Get
            Return mnTariffID
        End Get
        Set(ByVal Value As Long)
            mnTariffID = Value
        End Set
    End Property

    Public Property FileName() As String Implements ISurvey.FileName
        Get
            Return mstrFileName
        End Get
        Set(ByVal Value As String)
            mstrFileName = Value
        End Set
    End Property


    Public Property SurveyLocation() As String
        Get
            Return mstrSurveyLocation
        End Get
        Set(ByVal Value As String)
            mstrSurveyLocation = Value
        End Set
    End Property
    Public Property SurveyName() As String Implements ISurvey.SurveyName
        Get
            Return mstrSurveyName
        End Get
        Set(ByVal Value As String)
            mstrSurveyName = Value
        End Set
    End Property
    Public ReadOnly Property ExternalCTRatio() As String
        Get
            ' Produces the "primary:secondary" form, for example "100:5", which is the same form
            ' ParseCTRatio reads.
            Return mnExternalCTPrimary.ToString & ":" & CStr(mnExternalCTSecondary)
        End Get
    End Property

    Public Property SurveyNotes() As String
        Get
            Return mstrNotes
        End Get
        Set(ByVal Value As String)
            mstrNotes = Value
        End Set
    End Property

    Public Property ExternalCT() As Boolean
        Get
            Return mbExternalCT
        End Get
        Set(ByVal Value As Boolean)
            mbExternalCT = Value
        End Set
    End Property

    Public Property ExternalCTPrimary() As Integer
        Get
            Return mnExternalCTPrimary
        End Get
        Set(ByVal Value As Integer)
            mnExternalCTPrimary = Value
        End Set
    End Property

    Public Property ExternalCTSecondary() As Integer
        Get
            Return mnExternalCTSecondary
        End Get
        Set(ByVal Value As Integer)
            mnExternalCTSecondary = Value
        End Set
    End Property

    Public Property LogIntervalSecs() As Integer
        Get
            Return mnLogIntervalSecs
        End Get
        Set(ByVal Value As Integer)
            mnLogIntervalSecs = Value
        End Set
    End Property

    'Read from cData
    Public ReadOnly Property AggregationIntervalSecs() As Integer
        Get
            ' Comes straight from cData; the survey has no setter of its own for it.
            Return mobjSurveyData.AggregationSecs
        End Get
    End Property

    Public Property LogPoints() As Long
        Get
            Return mnLogPoints
        End Get
        Set(ByVal Value As Long)
            mnLogPoints = Value
        End Set
    End Property

    Public Function SupplyTypeString() As String
        ' Any value other than SinglePhase counts as three-phase, including undefined integers
        ' stored through SurveySupplyType.
        Select Case mvarSupplyType
            Case SupplyType.SinglePhase
                Return "Single-Phase"
            Case Else
                Return "Three-Phase"
        End Select
    End Function

    ''' <summary>
    ''' Returns True only when a file name is set and the CSV exists. Otherwise the function's
    ''' default False is returned and cData is left untouched.
    ''' </summary>
    Public Function LoadData(ByRef objTariff As cTariff) As Boolean Implements ISurvey.LoadData
        Dim strCSVFile As String
        Dim nLogPoints As Integer

        If mstrFileName <> Nothing Then

            ' The CSV path is the folder plus a backslash plus the base name. For example, folder
            ' C:\Surveys and name Plant Room give C:\Surveys\Plant Room.csv.
            strCSVFile = Me.FilePath
            If strCSVFile.EndsWith("\") = False Then
                strCSVFile = strCSVFile & "\"
            End If
            strCSVFile = strCSVFile & mstrFileName & ".csv"

            ' Dir returns an empty string when nothing matches, and VB treats that as equal to
            ' Nothing in this comparison.
            If Dir(strCSVFile) <> Nothing Then

                nLogPoints = CInt(mnLogPoints)

                With Me.mobjSurveyData
                    .IntervalSecs = mnLogIntervalSecs
                    .StartDate = mdatLogStartDate
                    ' The end is the start plus points times interval. For example, 1440 points at
                    ' 60 seconds is 86400 seconds, exactly one day after the start.
                    .EndDate = DateAdd(DateInterval.Second, (nLogPoints * Me.mobjSurveyData.IntervalSecs), Me.mobjSurveyData.StartDate)
                    .Voltage = msngVoltage
                    .PhaseImbalanceFactor = msngPhaseImbalanceFactor
                    .PowerFactor = msngPowerFactor
                    .SupplyType = mvarSupplyType
                    ' Skipped when the secondary is 0, to avoid dividing by zero; cData's
                    ' multiplier then keeps its previous value. Example: 100:5 gives 20.
                    If mnExternalCTSecondary > 0 Then
                        .CurrentMultiplier = CSng(mnExternalCTPrimary / mnExternalCTSecondary)
                    End If
                    ' Taken from cData after the calculation, so LogEndDate always matches what
                    ' cData was given.
                    mdatLogEndDate = .EndDate
                    .CO2Factor = CO2Factor
                End With

                ' All the settings above are assigned before the CSV read begins.
                Me.mobjSurveyData.ReadDataTable(strCSVFile, 0, objTariff)
                LoadData = True

            End If

        End If

    End Function

    Public Overrides Function ToString() As String
        Return Me.mstrSurveyName
    End Function

    Public Function GetDescription() As cSurveyDescription
        ' The description gets the survey's folder and its identifying fields, but none of its
        ' data.
        Dim objDesc As New cSurveyDescription(m_FilePath)
        With objDesc
            .FileName = mstrFileName
            .SurveyName = mstrSurveyName
            .LoggerType = mstrLoggerType
            .LoggerSerial = mstrSerialNumber
            .StartDate = mdatLogStartDate
        End With
        Return objDesc
    End Function

    Public Sub SaveAs(ByVal sFilePath As String, ByVal bNotifyGUI As Boolean)
        ' Changes the target folder and then saves. The file name is kept unless Save renames it.
        m_FilePath = sFilePath
        Save(bNotifyGUI)
    End Sub
    Public Sub Save(ByVal bNotifyGUI As Boolean)

        Dim strXML As String
        Dim strNewName As String
        Dim nExtension As Integer

        ' The trailing backslash is stored back into the field. Options must already be set,
        ' because NameFileAsSurvey is read just below.
        If m_FilePath.EndsWith("\") = False Then m_FilePath = m_FilePath & "\"
        If My.Computer.FileSystem.DirectoryExists(m_FilePath) = False Then
            My.Computer.FileSystem.CreateDirectory(m_FilePath)
        End If

        strXML = m_FilePath & mstrFileName & ".xml"
        ' When files are not named after the survey, the existing XML is removed and then
        ' rewritten under the same name.
        If mobjOptions.NameFileAsSurvey = False Then
            'Delete XML so LoadSurveys() doesn't load it again
            If My.Computer.FileSystem.FileExists(strXML) Then
                FileIO.FileSystem.DeleteFile(strXML, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            End If
        Else
            ' The target base name is the survey name cleaned up to be usable as a file name.
            strNewName = modMain.CleanseFileName(mstrSurveyName)
            If strNewName <> Me.mstrFileName Then
                'Rename CSV
                nExtension = 0
                strNewName = modMain.CleanseFileName(strNewName)
                strXML = m_FilePath & strNewName & ".xml"
                ' Only XML names are checked when looking for a free name. Example: if "Plant
                ' Room.xml" exists, the candidates tried are "Plant Room_1", "Plant Room_2" and so
                ' on, until no XML of that name exists or the name is the survey's own current name.
                While My.Computer.FileSystem.FileExists(strXML) AndAlso strNewName <> mstrFileName
                    nExtension = nExtension + 1
                    strNewName = modMain.CleanseFileName(mstrSurveyName) & "_" & nExtension.ToString
                    strXML = m_FilePath & strNewName & ".xml"
                End While
                Try
                    If strNewName <> mstrFileName Then
                    'Rename CSV
                    My.Computer.FileSystem.RenameFile(m_FilePath & mstrFileName & ".csv", strNewName & ".csv")
                    ' Updated only after the rename succeeds. If the rename throws, the file name
                    ' and Key keep the old name, and the XML below is written to the old
                    ' name.
                    Dim strOldXML As String = m_FilePath & mstrFileName & ".xml"
                    mstrFileName = strNewName
                    'Delete old XML so LoadSurveys() doesn't load it again
                    If My.Computer.FileSystem.FileExists(strOldXML) Then
                        FileIO.FileSystem.DeleteFile(strOldXML, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                    End If
                    End If
                Catch ex As Exception
                    ' The CSV was not renamed, so the XML is written under the current file name.
                    ' XmlTextWriter replaces an existing file of that name.
                    strXML = m_FilePath & mstrFileName & ".xml"
                End Try
            Else
                ' The name already matches the survey name, so the XML is deleted and then
                ' rewritten in place.
                If My.Computer.FileSystem.FileExists(strXML) Then
                    FileIO.FileSystem.DeleteFile(strXML, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
            End If
        End If

        'Save meta-data
        Dim objSerializer As New XmlSerializer(Me.GetType)
        Dim writer As XmlWriter = New XmlTextWriter(strXML, System.Text.Encoding.UTF8)
        ' XmlSerializer writes only public read/write properties. Key, LogEndDate, StartDate,
        ' EndDate and ExternalCTRatio are not stored.
        objSerializer.Serialize(writer, Me)
        writer.Close()
        ' The event is raised only when the caller asks for it, so background saves can stay
        ' silent.
        If bNotifyGUI Then RaiseEvent SurveySaved()

    End Sub

    Private Sub mobjSurveyData_LoadProgress(ByVal Percent As Short) Handles mobjSurveyData.LoadProgress
        ' Forwards cData's progress through the survey's own event.
        RaiseEvent LoadProgress(Percent)
    End Sub

    'Called from deserialization process
    Public Sub ParseCTRatio(ByVal strRatio As String)
        Dim nPos As Integer
        Dim strPrimary As String
        Dim strSecondary As String

        ' For "100:5", nPos is 4, the primary is "100" and the secondary is "5".
        nPos = InStr(strRatio, ":")
        If nPos > 0 Then
            strPrimary = Left(strRatio, nPos - 1)
            strSecondary = Right(strRatio, Len(strRatio) - nPos)
            If IsNumeric(strPrimary) And IsNumeric(strSecondary) Then
                ' The primary must be at least the secondary. "5:100", text that is not numeric,
                ' or text without a colon leaves both CT fields unchanged.
                If Val(strPrimary) >= Val(strSecondary) Then
                    mnExternalCTPrimary = CInt(strPrimary)
                    mnExternalCTSecondary = CInt(strSecondary)
                Else
                    'Invalid CT Ratio
                End If
            End If
        End If
    End Sub

End Class

''' <summary>
''' A summary of a survey, built by cSurvey.GetDescription. Folder is fixed at construction; the
''' other fields are filled by the caller.
''' </summary>
Public Class cSurveyDescription

    Private mstrSurveyName As String
    Private mstrFileName As String
    Private mstrLoggerType As String

    Public Sub New(ByVal sFolder As String)
        m_Folder = sFolder
    End Sub
    Public Overrides Function ToString() As String
        Return mstrSurveyName
    End Function
    ReadOnly Property Folder() As String
        Get
            Return m_Folder
        End Get
    End Property
    Property FileName() As String
        Get
            Return mstrFileName
        End Get
        Set(ByVal Value As String)
            mstrFileName = Value
        End Set
    End Property
    Property SurveyName() As String
        Get
            Return mstrSurveyName
        End Get
        Set(ByVal Value As String)
            mstrSurveyName = Value
        End Set
    End Property
    Property LoggerType() As String
        Get
            Return mstrLoggerType
        End Get
        Set(ByVal Value As String)
            mstrLoggerType = Value
        End Set
    End Property
    Property StartDate() As Date
        Get
            Return m_StartDate
        End Get
        Set(ByVal Value As Date)
            m_StartDate = Value
        End Set
    End Property
    Property LoggerSerial() As String
        Get
            Return m_LoggerSerial
        End Get
        Set(ByVal Value As String)
            m_LoggerSerial = Value
        End Set
    End Property
    Private m_StartDate As Date
    Private m_LoggerSerial As String
    Private m_Folder As String

End Class


''' <summary>
''' Lets callers broadcast progress, status and rename notifications: each Notify method raises its
''' matching event with the same arguments.
''' </summary>
Public Class cSurveyListener

#Region "Raise events for any observers"

    Event LoadProgress(ByVal Percent As Short)
    Event StatusChange(ByVal strMsg As String, ByVal Percent As Short)
    Event SurveyNameChanged(ByVal strOldName As String, ByVal strNewName As String)
    Event FileNameChanged(ByVal strOldName As String, ByVal strNewName As String)

#End Region

    Public Sub NotifySurveyNameChanged(ByVal strOldName As String, ByVal strNewName As String)
        RaiseEvent SurveyNameChanged(strOldName, strNewName)
    End Sub
    Public Sub NotifyLoadProgress(ByVal Percent As Short)
        RaiseEvent LoadProgress(Percent)
    End Sub
    Public Sub NotifyStatus(ByVal strMsg As String, ByVal Percent As Short)
        RaiseEvent StatusChange(strMsg, Percent)
    End Sub
    Public Sub NotifyFileNameChanged(ByVal strOldName As String, ByVal strNewName As String)
        RaiseEvent FileNameChanged(strOldName, strNewName)
    End Sub

End Class
