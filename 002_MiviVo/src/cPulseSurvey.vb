' Holds one pulse-logger survey: its logger and survey details, three pulse channels and high/low
' alarm thresholds for each channel's consumption, cost, energy and CO2. LoadData reads the
' survey's CSV file through the cPulseData object. It first sets that object's start date,
' interval and an end date worked out from the log point count, then lets it read and aggregate
' the data, passing its progress events on. Save writes the whole object to an XML file with
' XmlSerializer, under the same base name as the CSV. When the options ask for files to be named
' after the survey, it first renames the CSV and XML to match. Options must be set before Save,
' which reads a flag from it.
Imports System.Xml
Imports System.Xml.Serialization

Public Class cPulseSurvey
    Implements ISurvey

    ''' <summary>
    ''' Raised only by the relay handler below, carrying the percentage that m_SurveyData reports
    ''' while loading.
    ''' </summary>
    Friend Event LoadProgress(ByVal Percent As Short) Implements ISurvey.LoadProgress

    ''' <summary>
    ''' Declared WithEvents so m_SurveyData_LoadProgress can handle its events. It is created with
    ''' the instance, so StartDate, EndDate and AggregationIntervalSecs can read it before any load.
    ''' </summary>
    Dim WithEvents m_SurveyData As New cPulseData

    Dim m_Options As cOptions
    Dim m_ChartSettings As cChartSettings

    Dim m_PulseChannel1 As cPulseChannel
    Dim m_PulseChannel2 As cPulseChannel
    Dim m_PulseChannel3 As cPulseChannel

    ''' <summary>
    ''' Filled from My.User.Name when the object is created; later runs see the saved value only if
    ''' it is read back from XML.
    ''' </summary>
    Dim m_CreatedBy As String = My.User.Name

    Dim m_LoggerType As String = "SPC Pulse"
    Dim m_LoggerName As String = "Unnamed Logger"
    Dim m_SerialNumber As String = Nothing
    Dim m_LogStartDate As Date
    Dim m_LogIntervalSecs As Integer
    Dim m_LogPoints As Long

    Dim m_SurveyName As String = "New Survey"
    Dim m_SurveyLocation As String
    Dim m_SurveyNotes As String = Nothing

    ''' <summary>
    ''' The default base name is a 14-digit local timestamp: four-digit year, then two digits each
    ''' for month, day, hour (24-hour clock), minute and second. It names both the .csv data file
    ''' and the .xml survey file.
    ''' </summary>
    Dim m_FileName As String = Format(Date.Now, "yyyyMMddHHmmss")

    ''' <summary>
    ''' Only stored and exposed here; nothing in this class reads these flags.
    ''' </summary>
    Dim m_ShowHighAlarm As Boolean
    Dim m_ShowLowAlarm As Boolean

    ''' <summary>
    ''' Per-channel thresholds. HasAlarmsSet counts a high threshold as set only when it is above
    ''' zero, so the default 0 or a negative value means unset.
    ''' </summary>
    Dim m_C1HighConsumptionAlarm As Double
    Dim m_C1LowConsumptionAlarm As Double

    Dim m_C1HighCostAlarm As Double
    Dim m_C1LowCostAlarm As Double

    Dim m_C1HighEnergyAlarm As Double
    Dim m_C1LowEnergyAlarm As Double

    Dim m_C1HighCO2Alarm As Double
    Dim m_C1LowCO2Alarm As Double

    Dim m_C2HighConsumptionAlarm As Double
    Dim m_C2LowConsumptionAlarm As Double

    Dim m_C2HighCostAlarm As Double
    Dim m_C2LowCostAlarm As Double

    Dim m_C2HighEnergyAlarm As Double
    Dim m_C2LowEnergyAlarm As Double

    Dim m_C2HighCO2Alarm As Double
    Dim m_C2LowCO2Alarm As Double

    Dim m_C3HighConsumptionAlarm As Double
    Dim m_C3LowConsumptionAlarm As Double

    Dim m_C3HighCostAlarm As Double
    Dim m_C3LowCostAlarm As Double

    Dim m_C3HighEnergyAlarm As Double
    Dim m_C3LowEnergyAlarm As Double

    Dim m_C3HighCO2Alarm As Double
    Dim m_C3LowCO2Alarm As Double

    ''' <summary>
    ''' Directory part of the file paths. LoadData joins it directly to the file name, so it needs a
    ''' trailing backslash; Save adds one if it is missing.
    ''' </summary>
    Dim m_FilePath As String


    Public Property FilePath() As String Implements ISurvey.FilePath
        Get
            Return m_FilePath
        End Get
        Set(ByVal value As String)
            m_FilePath = value
        End Set
    End Property

    Public Property ShowHighAlarm() As Boolean
        Get
            Return m_ShowHighAlarm
        End Get
        Set(ByVal value As Boolean)
            m_ShowHighAlarm = value
        End Set
    End Property

    Public Property ShowLowAlarm() As Boolean
        Get
            Return m_ShowLowAlarm
        End Get
        Set(ByVal value As Boolean)
            m_ShowLowAlarm = value
        End Set
    End Property

    Public Property C1HighConsumptionAlarm() As Double
        Get
            Return m_C1HighConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C1HighConsumptionAlarm = value
        End Set
    End Property

    Public Property C1LowConsumptionAlarm() As Double
        Get
            Return m_C1LowConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C1LowConsumptionAlarm = value
        End Set
    End Property

    Public Property C1HighCostAlarm() As Double

        Get
            Return m_C1HighCostAlarm
        End Get
        Set(ByVal value As Double)
            m_C1HighCostAlarm = value
        End Set
    End Property


    Public Property C1LowCostAlarm() As Double
        Get
            Return m_C1LowCostAlarm
        End Get
        Set(ByVal value As Double)
            m_C1LowCostAlarm = value
        End Set
    End Property

    Public Property C1HighEnergyAlarm() As Double
        Get
            Return m_C1HighEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C1HighEnergyAlarm = value
        End Set
    End Property


    Public Property C1LowEnergyAlarm() As Double
        Get
            Return m_C1LowEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C1LowEnergyAlarm = value
        End Set
    End Property

    Public Property C1HighCO2Alarm() As Double
        Get
            Return m_C1HighCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C1HighCO2Alarm = value
        End Set
    End Property


    Public Property C1LowCO2Alarm() As Double
        Get
            Return m_C1LowCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C1LowCO2Alarm = value
        End Set
    End Property


    Public Property C2HighConsumptionAlarm() As Double
        Get
            Return m_C2HighConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C2HighConsumptionAlarm = value
        End Set
    End Property


    Public Property C2LowConsumptionAlarm() As Double
        Get
            Return m_C2LowConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C2LowConsumptionAlarm = value
        End Set
    End Property


    Public Property C2HighCostAlarm() As Double
        Get
            Return m_C2HighCostAlarm
        End Get
        Set(ByVal value As Double)
            m_C2HighCostAlarm = value
        End Set
    End Property


    Public Property C2LowCostAlarm() As Double
        Get
            Return m_C2LowCostAlarm
        End Get
        Set(ByVal value As Double)
            m_C2LowCostAlarm = value
        End Set
    End Property


    Public Property C2HighEnergyAlarm() As Double
        Get
            Return m_C2HighEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C2HighEnergyAlarm = value
        End Set
    End Property


    Public Property C2LowEnergyAlarm() As Double
        Get
            Return m_C2LowEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C2LowEnergyAlarm = value
        End Set
    End Property


    Public Property C2HighCO2Alarm() As Double
        Get
            Return m_C2HighCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C2HighCO2Alarm = value
        End Set
    End Property


    Public Property C2LowCO2Alarm() As Double
        Get
            Return m_C2LowCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C2LowCO2Alarm = value
        End Set
    End Property


    Public Property C3HighConsumptionAlarm() As Double
        Get
            Return m_C3HighConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C3HighConsumptionAlarm = value
        End Set
    End Property


    Public Property C3LowConsumptionAlarm() As Double
        Get
            Return m_C3LowConsumptionAlarm
        End Get
        Set(ByVal value As Double)
            m_C3LowConsumptionAlarm = value
        End Set
    End Property


    Public Property C3HighCostAlarm() As Double
        Get
            Return m_C3HighCostAlarm
        End Get
        Set(ByVal value As Double)
            m_C3HighCostAlarm = value
        End Set
    End Property


    Public Property C3LowCostAlarm() As Double
        Get
            Return m_C3LowCostAlarm
        End Get

        Set(ByVal value As Double)
            m_C3LowCostAlarm = value
        End Set
    End Property

    Public Property C3HighEnergyAlarm() As Double
        Get
            Return m_C3HighEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C3HighEnergyAlarm = value
        End Set
    End Property


    Public Property C3LowEnergyAlarm() As Double
        Get
            Return m_C3LowEnergyAlarm
        End Get
        Set(ByVal value As Double)
            m_C3LowEnergyAlarm = value
        End Set
    End Property


    Public Property C3HighCO2Alarm() As Double
        Get
            Return m_C3HighCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C3HighCO2Alarm = value
        End Set
    End Property


    Public Property C3LowCO2Alarm() As Double
        Get
            Return m_C3LowCO2Alarm
        End Get
        Set(ByVal value As Double)
            m_C3LowCO2Alarm = value
        End Set
    End Property


    Public Property TariffID() As Long Implements ISurvey.TariffID

        Get

        End Get
        Set(ByVal value As Long)

        End Set
    End Property

    ''' <summary>
    ''' The setter also passes the same cOptions object on to m_SurveyData, so both objects work
    ''' from one options instance.
    ''' </summary>
    Public Property Options() As cOptions Implements ISurvey.Options
        Get
            Options = m_Options
        End Get
        Set(ByVal value As cOptions)
            m_Options = value
            If m_SurveyData IsNot Nothing Then
                m_SurveyData.Options = value
            End If
        End Set
    End Property


    Public Property ChartSettings() As cChartSettings
        Get
            ChartSettings = m_ChartSettings
        End Get
        Set(ByVal value As cChartSettings)
            m_ChartSettings = value
        End Set
    End Property
    Public Property SurveyName() As String Implements ISurvey.SurveyName
        Get
            SurveyName = m_SurveyName
        End Get
        Set(ByVal value As String)
            m_SurveyName = value
        End Set
    End Property


    Public Function LoadData(ByRef objTariff As MiviVo.cTariff) As Boolean Implements ISurvey.LoadData
        'Not used
    End Function

    ''' <summary>
    ''' Returns False, the function's default value, when there is no file name or the CSV is
    ''' absent. In VB, comparing a String to Nothing with = is also true for an empty string, so an
    ''' empty name exits too.
    ''' </summary>
    Public Function LoadData(ByRef objTariffs() As cTariffs) As Boolean

        If m_FileName = Nothing Then Exit Function

        Dim sSourcefilename As String = m_FilePath + m_FileName + ".csv"

        ' Dir returns an empty string when nothing matches, which compares equal to Nothing here.
        If Dir(sSourcefilename) = Nothing Then Exit Function

        ' CInt raises OverflowException if LogPoints is beyond the Integer range.
        Dim lLogPoints As Integer = CInt(m_LogPoints)

        With m_SurveyData

            ' IntervalSecs and StartDate must be set before EndDate, because the EndDate line
            ' reads them back from m_SurveyData.
            .IntervalSecs = m_LogIntervalSecs

            .StartDate = m_LogStartDate
            ' For example, 1440 points at 60 seconds is 86400 seconds, so EndDate falls exactly
            ' one day after StartDate.
            .EndDate = DateAdd(DateInterval.Second, lLogPoints * m_SurveyData.IntervalSecs, m_SurveyData.StartDate)

        End With

        ' Reading happens before aggregation, and both run on m_SurveyData with the dates just
        ' set. The three channel objects and the tariffs are passed in so the reader can use them.
        m_SurveyData.ReadDataTable(objTariffs, sSourcefilename, m_PulseChannel1, m_PulseChannel2, m_PulseChannel3)
        m_SurveyData.AggregateData()

        Return True

    End Function

    ''' <summary>
    ''' Passes load progress from the data object on to this object's listeners unchanged.
    ''' </summary>
    Private Sub m_SurveyData_LoadProgress(ByVal Percent As Short) Handles m_SurveyData.LoadProgress
        RaiseEvent LoadProgress(Percent)
    End Sub

    ''' <summary>
    ''' Only the high thresholds are checked; low thresholds and the Show flags play no part. For
    ''' example, C2HighCostAlarm = 5 with every other value at 0 returns True on the third test.
    ''' </summary>
    Public Function HasAlarmsSet() As Boolean

        If (m_C1HighConsumptionAlarm > 0 Or m_C2HighConsumptionAlarm > 0 Or m_C3HighConsumptionAlarm > 0) Then Return True
        If (m_C1HighEnergyAlarm > 0 Or m_C2HighEnergyAlarm > 0 Or m_C3HighEnergyAlarm > 0) Then Return True
        If (m_C1HighCostAlarm > 0 Or m_C2HighCostAlarm > 0 Or m_C3HighCostAlarm > 0) Then Return True
        If (m_C1HighCO2Alarm > 0 Or m_C2HighCO2Alarm > 0 Or m_C3HighCO2Alarm > 0) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Creates the three channels so a new survey never has them as Nothing; the channel properties
    ''' can replace them later.
    ''' </summary>
    Sub New()

        m_PulseChannel1 = New cPulseChannel
        m_PulseChannel2 = New cPulseChannel
        m_PulseChannel3 = New cPulseChannel

    End Sub

    Public Property PulseChannel1() As cPulseChannel
        Get
            Return m_PulseChannel1
        End Get
        Set(ByVal value As cPulseChannel)
            m_PulseChannel1 = value
        End Set
    End Property

    Public Property PulseChannel2() As cPulseChannel
        Get
            Return m_PulseChannel2
        End Get
        Set(ByVal value As cPulseChannel)
            m_PulseChannel2 = value
        End Set
    End Property


    Public Property PulseChannel3() As cPulseChannel
        Get
            Return m_PulseChannel3
        End Get
        Set(ByVal value As cPulseChannel)
            m_PulseChannel3 = value
        End Set
    End Property

    Public Property LoggerName() As String
        Get
            LoggerName = m_LoggerName
        End Get
        Set(ByVal Value As String)
            m_LoggerName = Value
        End Set
    End Property

    Public Property LoggerSerialNumber() As String
        Get
            LoggerSerialNumber = m_SerialNumber
        End Get
        Set(ByVal Value As String)
            m_SerialNumber = Value
        End Set
    End Property

    Public Property LogStartDate() As Date
        Get
            LogStartDate = m_LogStartDate

        End Get
        Set(ByVal Value As Date)

            m_LogStartDate = Value
        End Set
    End Property

    Public Property LogIntervalSecs() As Integer
        Get
            Return m_LogIntervalSecs
        End Get
        Set(ByVal value As Integer)
            m_LogIntervalSecs = value
        End Set
    End Property


    ''' <summary>
    ''' Comes from the data object, so it reflects whatever LoadData and AggregateData left there.
    ''' </summary>
    Public ReadOnly Property AggregationIntervalSecs() As Integer
        Get
            Return m_SurveyData.AggregationSecs
        End Get
    End Property

    Public Property LogPoints() As Long
        Get
            Return m_LogPoints
        End Get
        Set(ByVal lPoints As Long)
            m_LogPoints = lPoints
        End Set
    End Property

    Public Property SurveyLocation() As String
        Get
            SurveyLocation = m_SurveyLocation
        End Get
        Set(ByVal value As String)
            m_SurveyLocation = value
        End Set
    End Property

    Public Property SurveyNotes() As String
        Get
            SurveyNotes = m_SurveyNotes
        End Get
        Set(ByVal value As String)
            m_SurveyNotes = value
        End Set
    End Property

    Public Property FileName() As String Implements ISurvey.FileName
        Get
            FileName = m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property


    Public Property LoggerType() As String
        Get
            LoggerType = m_LoggerType
        End Get
        Set(ByVal value As String)
            m_LoggerType = value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            Return m_CreatedBy
        End Get
        Set(ByVal value As String)
            m_CreatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike LogStartDate, this comes from m_SurveyData, which gets the logged start date only
    ''' when LoadData runs.
    ''' </summary>
    Public ReadOnly Property StartDate() As Date
        Get
            Return m_SurveyData.StartDate
        End Get
    End Property

    Public ReadOnly Property EndDate() As Date
        Get
            Return m_SurveyData.EndDate
        End Get
    End Property

    ''' <summary>
    ''' Friend, so code inside this assembly can reach the loaded data.
    ''' </summary>
    Friend ReadOnly Property SurveyData() As cPulseData
        Get
            Return m_SurveyData
        End Get
    End Property


    ''' <summary>
    ''' A summary built from stored fields only. It uses m_LogStartDate rather than the data
    ''' object's StartDate, so it works without loading the CSV.
    ''' </summary>
    Public Function GetDescription() As cSurveyDescription

        GetDescription = New cSurveyDescription(m_FilePath)
        GetDescription.FileName = m_FileName
        GetDescription.SurveyName = m_SurveyName
        GetDescription.LoggerType = m_LoggerType
        GetDescription.LoggerSerial = m_SerialNumber
        GetDescription.StartDate = m_LogStartDate

    End Function

    ''' <summary>
    ''' Changes the directory for this and later saves. Save may then append a backslash to it.
    ''' </summary>
    Public Sub SaveAs(ByVal sFilePath As String, ByVal bNotifyGUI As Boolean)

        m_FilePath = sFilePath
        Save(bNotifyGUI)


    End Sub
  
    ''' <summary>
    ''' Writes the survey XML. The target name is either the current base name or, when
    ''' NameFileAsSurvey is on, a cleansed form of the survey name. m_FilePath must not be Nothing,
    ''' or the EndsWith call throws.
    ''' </summary>
    Public Sub Save(ByVal bNotifyGUI As Boolean)

        Dim sFullPath As String

        'Make sure directory path ends in backslash
        If Not m_FilePath.EndsWith("\") Then
            m_FilePath += "\"
        End If

        ' Creates the directory, including missing parent folders, so the writer below has
        ' somewhere to put the file.
        If Not My.Computer.FileSystem.DirectoryExists(m_FilePath) Then My.Computer.FileSystem.CreateDirectory(m_FilePath)

        ' Default target; the survey-name branch below may replace it.
        sFullPath = m_FilePath + m_FileName + ".xml"

        ' With date naming, the old XML is sent to the Recycle Bin before being rewritten. Dialogs
        ' appear only if the delete fails.
        If Not m_Options.NameFileAsSurvey Then
            'File is always named as date, even if survey name is edited

            If My.Computer.FileSystem.FileExists(sFullPath) Then
                FileIO.FileSystem.DeleteFile(sFullPath, _
                    FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            End If

        Else

            ' After a save that cleansed the name or added a suffix, m_FileName no longer equals
            ' m_SurveyName, so this branch runs on every later save. The loop then stops at the
            ' current name. For example, with m_FileName "Name_1" and "Name.xml" present, the loop
            ' tries "Name_1" and stops, so no rename happens.
            If Not m_SurveyName = m_FileName Then
                'We've edited the SurveyName so we need to rename the csv and xml files to match it

                Dim lIndex As Integer = 0
                Dim sFileName As String = m_SurveyName

                sFileName = CleanseFileName(sFileName)

                sFullPath = m_FilePath + sFileName + ".xml"

                ' Appends _1, _2 and so on until no XML with that name exists, or the name is the
                ' survey's own current name. Only the XML name is checked for a clash, not the CSV.
                While My.Computer.FileSystem.FileExists(sFullPath) AndAlso Not sFileName = m_FileName
                    lIndex += 1
                    sFileName = CleanseFileName(m_SurveyName) + "_" + lIndex.ToString
                    sFullPath = m_FilePath + sFileName + ".xml"
                End While

                ' If a rename throws, for instance because the CSV is missing, the Catch keeps the
                ' XML under the current base name.
                Try

                    If Not sFileName = m_FileName Then
                    ' RenameFile takes only the new file name, not a path, so the file stays in
                    ' m_FilePath. The CSV is renamed unconditionally, while the XML is renamed
                    ' only if it exists.
                    My.Computer.FileSystem.RenameFile(m_FilePath + m_FileName + ".csv", sFileName + ".csv")

                    If My.Computer.FileSystem.FileExists(m_FilePath + m_FileName + ".xml") Then
                        My.Computer.FileSystem.RenameFile(m_FilePath + m_FileName + ".xml", sFileName + ".xml")
                    End If

                    ' Updating the base name lets LoadData find the renamed CSV and lets later
                    ' saves write to the renamed XML.
                    m_FileName = sFileName
                    End If

                Catch ex As Exception
                    ' Keep writing under the current name so the files stay together.
                    sFullPath = m_FilePath + m_FileName + ".xml"

                End Try

            ElseIf My.Computer.FileSystem.FileExists(sFullPath) Then
                'This protects against the previous 2 IF expressions
                FileIO.FileSystem.DeleteFile(sFullPath, _
                                FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)

            End If

        End If

        ' XmlSerializer writes public read/write properties. Read-only ones such as StartDate,
        ' EndDate, AggregationIntervalSecs and the Friend SurveyData are not saved. The class
        ' needs the public parameterless constructor above to be deserialized.
        Dim ser As New XmlSerializer(Me.GetType())
        ' The XmlTextWriter creates the file or overwrites an existing one with the same path,
        ' writing UTF-8.
        Dim objWriter As New XmlTextWriter(sFullPath, System.Text.Encoding.UTF8)

        ' Serialize using the XmlTextWriter.
        ser.Serialize(objWriter, Me)
        ' Close flushes the buffered XML to disk and releases the file.
        objWriter.Close()

        ' Callers pass False when the GUI should not react, for example during a save it started
        ' itself.
        If bNotifyGUI Then RaiseEvent SurveySaved()

    End Sub

    ''' <summary>
    ''' Raised without arguments, so handlers must read the survey's state themselves.
    ''' </summary>
    Public Event SurveySaved As SurveySavedEventHandler

    Public Delegate Sub SurveySavedEventHandler()


End Class
