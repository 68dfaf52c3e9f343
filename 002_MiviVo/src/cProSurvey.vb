' Holds one logger survey's settings and alarm thresholds, saves them as XML beside a CSV of
' readings that shares the same base file name, and passes those settings to a cProData object
' that reads the CSV. LoadData pushes interval, start date, nominal values, supply type,
' connection info and CO2 factor into the data object before it reads the file, then copies back
' the first and last dates actually found. Save may rename the CSV and XML to a name built from
' the survey name, then writes the whole object with XmlSerializer. Progress events from the data
' object are re-raised as LoadProgress, and SurveySaved fires after a save when the caller asks
' for it. Options must be set before Save, because Save reads NameFileAsSurvey from it and New
' leaves it unset.
Imports System.IO

Public Class cProSurvey
    Implements ISurvey

    ''' <summary>
    ''' Raised only by the handler for mobjSurveyData.LoadProgress, so the percentages come straight
    ''' from the data object while it reads the CSV.
    ''' </summary>
    Friend Event LoadProgress(ByVal Percent As Short) Implements ISurvey.LoadProgress
    Public Event SurveySaved()

    ''' <summary>
    ''' Declared WithEvents so the Handles clause further down can relay its progress. New creates
    ''' it and nothing shown replaces it, so StartDate, EndDate and AggregationIntervalSecs can
    ''' dereference it without a null check.
    ''' </summary>
    Private WithEvents mobjSurveyData As cProData

    Private mobjOptions As cOptions

    Private mobjConnectionInfo As cConnectionInfo
    Private mobjInitialConnectionInfo As cConnectionInfo

    ''' <summary>
    ''' The display flags and High/Low thresholds are only stored here and serialized through their
    ''' properties; no other code in this class reads them.
    ''' </summary>
    Private mbShowHighAlarm As Boolean
    Private mbShowLowAlarm As Boolean
    Private mdblHighCurrent1Alarm As Double
    Private mdblLowCurrent1Alarm As Double
    Private mdblHighCurrent2Alarm As Double
    Private mdblLowCurrent2Alarm As Double
    Private mdblHighCurrent3Alarm As Double
    Private mdblLowCurrent3Alarm As Double
    Private mdblHighVoltageAlarm As Double
    Private mdblLowVoltageAlarm As Double
    Private mdblHighPowerFactorAlarm As Double
    Private mdblLowPowerFactorAlarm As Double
    Private mdblHighEnergyAlarm As Double
    Private mdblLowEnergyAlarm As Double
    Private mdblHighPowerAlarm As Double
    Private mdblLowPowerAlarm As Double
    Private mdblHighCostAlarm As Double
    Private mdblLowCostAlarm As Double
    Private mdblHighCO2Alarm As Double
    Private mdblLowCO2Alarm As Double

    ''' <summary>
    ''' LogStartDate, LogIntervalSecs and LogPoints describe the configured logging run. LoadData
    ''' uses them to work out the expected end date.
    ''' </summary>
    Private mdatLogStartDate As Date
    Private mnLogIntervalSecs As Integer
    Private mnLogPoints As Long

    ''' <summary>
    ''' Filled by LoadData from the dates found in the CSV, so they can differ from the configured
    ''' run.
    ''' </summary>
    Private mdatLogDataStartDate As Date
    Private mdatLogDataEndDate As Date

    ''' <summary>
    ''' Set in New but never exposed through a public property, so XmlSerializer does not write it.
    ''' </summary>
    Private mstrFormat As String

    Private mstrLoggerType As String
    Private mstrLoggerName As String
    Private mstrSerialNumber As String
    Private mstrSurveyName As String
    Private mstrSurveyLocation As String
    Private mstrNotes As String
    Private mvarSupplyType As SupplyType
    Private msngVoltage As Single
    Private mstrCreatedBy As String

    Private msngPowerFactor As Single

    Private mbNoVoltageSurvey As Boolean

    Private mnTariffID As Long

    ''' <summary>
    ''' Base name without extension, shared by the .csv data file and the .xml settings file. Key
    ''' returns it, and Save may change it.
    ''' </summary>
    Private mstrFileName As String

    Private mnVoltagePhase As Int32
    Private msngCO2Factor As Single
    Private m_FilePath As String

    ''' <summary>
    ''' Directory prefix for both files. LoadData concatenates it with the file name and adds no
    ''' separator. Save appends a trailing backslash if one is missing and keeps that change.
    ''' </summary>
    Public Property FilePath As String Implements ISurvey.FilePath
        Get
            Return m_FilePath
        End Get
        Set(value As String)
            m_FilePath = value
        End Set
    End Property

    Public Property NoVoltageSurvey() As Boolean
        Get
            NoVoltageSurvey = mbNoVoltageSurvey
        End Get

        Set(ByVal Value As Boolean)
            mbNoVoltageSurvey = Value
        End Set
    End Property

    Public Property ShowHighAlarm() As Boolean
        Get
            ShowHighAlarm = mbShowHighAlarm
        End Get

        Set(ByVal Value As Boolean)
            mbShowHighAlarm = Value
        End Set
    End Property

    Public Property ShowLowAlarm() As Boolean
        Get
            ShowLowAlarm = mbShowLowAlarm
        End Get

        Set(ByVal Value As Boolean)
            mbShowLowAlarm = Value
        End Set
    End Property

    Public Property HighCurrent1Alarm() As Double
        Get
            HighCurrent1Alarm = mdblHighCurrent1Alarm
        End Get

        Set(ByVal value As Double)
            mdblHighCurrent1Alarm = value
        End Set
    End Property

    Public Property LowCurrent1Alarm() As Double
        Get
            LowCurrent1Alarm = mdblLowCurrent1Alarm
        End Get

        Set(ByVal value As Double)
            mdblLowCurrent1Alarm = value
        End Set
    End Property

    Public Property HighCurrent2Alarm() As Double
        Get
            HighCurrent2Alarm = mdblHighCurrent2Alarm
        End Get
        Set(ByVal value As Double)
            mdblHighCurrent2Alarm = value
        End Set
    End Property

    Public Property LowCurrent2Alarm() As Double
        Get
            LowCurrent2Alarm = mdblLowCurrent2Alarm
        End Get
        Set(ByVal value As Double)
            mdblLowCurrent2Alarm = value
        End Set
    End Property

    Public Property HighCurrent3Alarm() As Double
        Get
            HighCurrent3Alarm = mdblHighCurrent3Alarm
        End Get

        Set(ByVal value As Double)
            mdblHighCurrent3Alarm = value
        End Set
    End Property

    Public Property LowCurrent3Alarm() As Double
        Get
            LowCurrent3Alarm = mdblLowCurrent3Alarm
        End Get

        Set(ByVal value As Double)
            mdblLowCurrent3Alarm = value
        End Set
    End Property

    Public Property HighVoltageAlarm() As Double
        Get
            HighVoltageAlarm = mdblHighVoltageAlarm
        End Get

        Set(ByVal value As Double)
            mdblHighVoltageAlarm = value
        End Set
    End Property

    Public Property LowVoltageAlarm() As Double
        Get
            LowVoltageAlarm = mdblLowVoltageAlarm
        End Get

        Set(ByVal value As Double)
            mdblLowVoltageAlarm = value
        End Set
    End Property

    Public Property HighPowerAlarm() As Double
        Get
            HighPowerAlarm = mdblHighPowerAlarm
        End Get

        Set(ByVal value As Double)
            mdblHighPowerAlarm = value
        End Set
    End Property

    Public Property LowPowerAlarm() As Double
        Get
            LowPowerAlarm = mdblLowPowerAlarm
        End Get

        Set(ByVal value As Double)
            mdblLowPowerAlarm = value
        End Set
    End Property

    Public Property HighPowerFactorAlarm() As Double
        Get
            HighPowerFactorAlarm = mdblHighPowerFactorAlarm
        End Get

        Set(ByVal value As Double)
            mdblHighPowerFactorAlarm = value
        End Set
    End Property

    Public Property LowPowerFactorAlarm() As Double
        Get
            LowPowerFactorAlarm = mdblLowPowerFactorAlarm
        End Get

        Set(ByVal value As Double)
            mdblLowPowerFactorAlarm = value
        End Set
    End Property

    Public Property HighEnergyAlarm() As Double
        Get
            HighEnergyAlarm = mdblHighEnergyAlarm
        End Get

        Set(ByVal value As Double)
            mdblHighEnergyAlarm = value
        End Set
    End Property

    Public Property LowEnergyAlarm() As Double
        Get
            LowEnergyAlarm = mdblLowEnergyAlarm
        End Get

        Set(ByVal value As Double)
            mdblLowEnergyAlarm = value
        End Set
    End Property

    Public Property HighCO2Alarm() As Double
        Get
            HighCO2Alarm = mdblHighCO2Alarm
        End Get

        Set(ByVal value As Double)
            mdblHighCO2Alarm = value
        End Set
    End Property

    Public Property LowCO2Alarm() As Double
        Get
            LowCO2Alarm = mdblLowCO2Alarm
        End Get

        Set(ByVal value As Double)
            mdblLowCO2Alarm = value
        End Set
    End Property

    Public Property HighCostAlarm() As Double
        Get
            HighCostAlarm = mdblHighCostAlarm
        End Get

        Set(ByVal value As Double)
            mdblHighCostAlarm = value
        End Set
    End Property

    Public Property LowCostAlarm() As Double
        Get
            LowCostAlarm = mdblLowCostAlarm
        End Get

        Set(ByVal value As Double)
            mdblLowCostAlarm = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so XmlSerializer skips it. It tracks FileName and so changes when Save renames
    ''' the files.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Key = mstrFileName
        End Get
    End Property

    Public Property CO2Factor As Single
        Get
            CO2Factor = msngCO2Factor
        End Get
        Set(ByVal Value As Single)
            msngCO2Factor = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter also writes the value into the current ConnectionInfo object, so ConnectionInfo
    ''' must not be Nothing when this is set.
    ''' </summary>
    Public Property VoltagePhase As Int32
        Get
            VoltagePhase = mnVoltagePhase
        End Get
        Set(value As Int32)
            mnVoltagePhase = value
            mobjConnectionInfo.VPhase = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards the new options to the data object. The null check does not matter after New, which
    ''' always creates that object.
    ''' </summary>
    Public Property Options() As cOptions Implements ISurvey.Options
        Get
            Options = mobjOptions
        End Get
        Set(ByVal value As cOptions)
            mobjOptions = value
            If mobjSurveyData IsNot Nothing Then
                mobjSurveyData.Options = value
            End If
        End Set
    End Property

    Public Property ConnectionInfo As cConnectionInfo
        Get
            ConnectionInfo = mobjConnectionInfo
        End Get
        Set(value As cConnectionInfo)
            mobjConnectionInfo = value
        End Set
    End Property

    Public Property InitialConnectionInfo As cConnectionInfo
        Get
            Return mobjInitialConnectionInfo
        End Get
        Set(value As cConnectionInfo)
            mobjInitialConnectionInfo = value
        End Set
    End Property

    Public Property PowerFactor() As Single
        Get
            PowerFactor = msngPowerFactor
        End Get
        Set(ByVal Value As Single)
            msngPowerFactor = Value
        End Set
    End Property

    Public Property LoggerName() As String
        Get
            LoggerName = mstrLoggerName
        End Get
        Set(ByVal Value As String)
            mstrLoggerName = Value
        End Set
    End Property

    Public Property LoggerType() As String
        Get
            LoggerType = mstrLoggerType
        End Get
        Set(ByVal Value As String)
            mstrLoggerType = Value
        End Set
    End Property

    Public Property LoggerSerialNumber() As String
        Get
            LoggerSerialNumber = mstrSerialNumber
        End Get
        Set(ByVal value As String)
            mstrSerialNumber = value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            CreatedBy = mstrCreatedBy
        End Get
        Set(ByVal value As String)
            mstrCreatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Integer but stored as the SupplyType enum. SupplyTypeString treats every value
    ''' except SinglePhase as three-phase.
    ''' </summary>
    Public Property SurveySupplyType() As Integer
        Get
            SurveySupplyType = mvarSupplyType
        End Get
        Set(ByVal Value As Integer)
            mvarSupplyType = Value
        End Set
    End Property

    Public Property Voltage() As Single
        Get
            Voltage = msngVoltage
        End Get

        Set(ByVal value As Single)
            msngVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' Friend and read-only, so external callers cannot replace the data object and XmlSerializer
    ''' leaves it out.
    ''' </summary>
    Friend ReadOnly Property SurveyData() As cProData
        Get
            SurveyData = mobjSurveyData
        End Get
    End Property

    Public Property LogDataStartDate() As Date
        Get
            LogDataStartDate = mdatLogDataStartDate
        End Get
        Set(value As Date)
            mdatLogDataStartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so only LoadData sets it and it is not written to the XML. LogDataStartDate,
    ''' which has a setter, is written.
    ''' </summary>
    Public ReadOnly Property LogDataEndDate() As Date

        Get
            LogDataEndDate = mdatLogDataEndDate

        End Get

    End Property

    ''' <summary>
    ''' Read from the data object, which LoadData sets from LogStartDate. Before any load it holds
    ''' whatever the data object defaults to.
    ''' </summary>
    Public ReadOnly Property StartDate() As Date
        Get
            StartDate = mobjSurveyData.StartDate

        End Get

    End Property

    Public ReadOnly Property EndDate() As Date
        Get
            EndDate = mobjSurveyData.EndDate

        End Get

    End Property

    Public Property LogStartDate() As Date
        Get
            LogStartDate = mdatLogStartDate
        End Get

        Set(ByVal Value As Date)
            mdatLogStartDate = Value
        End Set
    End Property

    Public Property TariffID() As Long Implements ISurvey.TariffID
        Get
            TariffID = mnTariffID
        End Get

        Set(ByVal Value As Long)
            mnTariffID = Value
        End Set
    End Property

    Public Property FileName() As String Implements ISurvey.FileName
        Get
            FileName = mstrFileName
        End Get

        Set(ByVal Value As String)
            mstrFileName = Value
        End Set
    End Property

    Public Property SurveyLocation() As String
        Get
            SurveyLocation = mstrSurveyLocation
        End Get
        Set(value As String)
            mstrSurveyLocation = value
        End Set
    End Property

    Public Property SurveyName() As String Implements ISurvey.SurveyName
        Get
            SurveyName = mstrSurveyName
        End Get

        Set(ByVal value As String)
            mstrSurveyName = value
        End Set
    End Property

    Public Property SurveyNotes() As String
        Get
            SurveyNotes = mstrNotes
        End Get
        Set(ByVal value As String)
            mstrNotes = value
        End Set
    End Property

    Public Property LogIntervalSecs() As Integer
        Get
            LogIntervalSecs = mnLogIntervalSecs
        End Get
        Set(ByVal Value As Integer)
            mnLogIntervalSecs = Value
        End Set
    End Property

    ''' <summary>
    ''' Read directly from the data object; this class never stores or sets an aggregation interval
    ''' itself.
    ''' </summary>
    Public ReadOnly Property AggregationIntervalSecs As Integer
        Get
            Return mobjSurveyData.AggregationSecs
        End Get
    End Property

    Public Property LogPoints() As Long
        Get
            LogPoints = mnLogPoints
        End Get
        Set(ByVal Value As Long)
            mnLogPoints = Value
        End Set
    End Property


    ''' <summary>
    ''' Any SupplyType other than SinglePhase, including values outside the enum, produces
    ''' "Three-Phase".
    ''' </summary>
    Public Function SupplyTypeString() As String

        Select Case mvarSupplyType
            Case SupplyType.SinglePhase
                SupplyTypeString = "Single-Phase"
            Case Else
                SupplyTypeString = "Three-Phase"
        End Select

    End Function



    ''' <summary>
    ''' Returns False, the function's default value, when no file name is set or the CSV is missing.
    ''' It returns True once ReadDataTable returns, and any exception from ReadDataTable reaches the
    ''' caller.
    ''' </summary>
    Public Function LoadData(ByRef objTariff As cTariff) As Boolean Implements ISurvey.LoadData

        Dim strFileName As String
        Dim nLogPoints As Integer

        If mstrFileName = vbNullString Then
            Exit Function
        End If

        ' Relies on FilePath already ending in a separator, for example after a Save, because no
        ' backslash is inserted here.
        strFileName = m_FilePath & mstrFileName & ".csv"

        ' Dir returns an empty string when no file matches, which ends the load early with False.
        If Dir(strFileName) = vbNullString Then
            Exit Function
        End If

        ' Narrowing Long to Integer raises OverflowException if LogPoints is above
        ' Integer.MaxValue.
        nLogPoints = mnLogPoints

        With mobjSurveyData
            .IntervalSecs = mnLogIntervalSecs
            .StartDate = mdatLogStartDate
            ' IntervalSecs and StartDate are read back from the data object, so the two
            ' assignments above must come first. For example, 1440 points at 60 seconds gives
            ' 86400 seconds, so the end is one day after the start.
            .EndDate = DateAdd(DateInterval.Second, (nLogPoints * mobjSurveyData.IntervalSecs), mobjSurveyData.StartDate)
            .NoVoltageSurvey = mbNoVoltageSurvey
            .NominalVoltage = msngVoltage
            .NominalPowerFactor = msngPowerFactor
            .SupplyType = mvarSupplyType
            .ConnectionInfo = mobjConnectionInfo
            .CO2Factor = msngCO2Factor
        End With

        ' Every setting above must be in place before this call, because the data object reads the
        ' CSV with them.
        mobjSurveyData.ReadDataTable(strFileName, 0, objTariff)

        ' Takes the range actually present in the file rather than the configured range, so a
        ' truncated log gives an earlier end date.
        mdatLogDataStartDate = mobjSurveyData.LogStartDate
        mdatLogDataEndDate = mobjSurveyData.LogEndDate

        Return True

    End Function


    ''' <summary>
    ''' Returns the survey name, not the file name, wherever the object is shown as text.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = mstrSurveyName
    End Function

    ''' <summary>
    ''' Builds a small descriptor holding only the path, file name, survey name and logger type, not
    ''' the full survey.
    ''' </summary>
    Public Function GetDescription() As cSurveyDescription

        GetDescription = New cSurveyDescription(m_FilePath)
        GetDescription.FileName = mstrFileName
        GetDescription.SurveyName = mstrSurveyName
        GetDescription.LoggerType = mstrLoggerType

    End Function

    ''' <summary>
    ''' Changes FilePath for later loads and saves too. Only the XML is written to the new
    ''' directory. The CSV is not copied, and the renames in Save look for it in the new directory.
    ''' </summary>
    Public Sub SaveAs(sFilePath As String, bNotifyGUI As Boolean)
        m_FilePath = sFilePath
        Save(bNotifyGUI)
    End Sub

    Public Sub Save(bNotifyGUI As Boolean)

        ' Normalising the trailing backslash here lets every later concatenation, including those
        ' in LoadData, form a valid path.
        If Not m_FilePath.EndsWith("\") Then
            m_FilePath = m_FilePath & "\"
        End If
        If Not My.Computer.FileSystem.DirectoryExists(m_FilePath) Then
            My.Computer.FileSystem.CreateDirectory(m_FilePath)
        End If

        Dim objSerializer As Xml.Serialization.XmlSerializer
        Dim objXMLOut As Xml.XmlWriter
        Dim fs As String

        ' Default target is the current file name. The branches below may point it at a new name.
        fs = m_FilePath & mstrFileName & ".xml"

        ' When files are not named after the survey, any existing XML is sent to the Recycle Bin
        ' and then written again fresh.
        If Not mobjOptions.NameFileAsSurvey Then
            If My.Computer.FileSystem.FileExists(fs) Then
                FileIO.FileSystem.DeleteFile(fs, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            End If
        Else
            Dim strCleanName As String

            ' Compares the cleansed survey name with the current file name. If they already match,
            ' control goes to the Else branch that only replaces the XML.
            strCleanName = CleanseFileName(mstrSurveyName)
            If strCleanName <> mstrFileName Then
                Dim nCount As Integer = 0
                strCleanName = CleanseFileName(strCleanName)
                fs = m_FilePath & strCleanName & ".xml"
                ' Looks for a free name by adding a counter. If "Site.xml" is taken it tries
                ' "Site_1.xml", then "Site_2.xml", and so on, stopping at the survey's own name.
                ' Each try rebuilds from the survey name, so suffixes never pile up as "Site_1_2".
                While My.Computer.FileSystem.FileExists(fs) AndAlso strCleanName <> mstrFileName
                    nCount = nCount + 1
                    strCleanName = CleanseFileName(mstrSurveyName) & "_" & nCount.ToString
                    fs = m_FilePath & strCleanName & ".xml"
                End While

                'rename data file and xml
                Dim bCsvRenamed As Boolean = False
                Try
                    ' Checked again because the search loop can stop on the current file name. For
                    ' example, with file "Site_2", survey "Site", and Site.xml and Site_1.xml
                    ' taken, nothing is renamed.
                    If strCleanName <> mstrFileName Then
                    If My.Computer.FileSystem.FileExists(m_FilePath & mstrFileName & ".csv") Then
                        ' RenameFile takes only the new name, so the file stays in the same
                        ' folder. The search loop checked only for a free .xml name, so an
                        ' existing CSV with the new name makes this throw and the Catch block
                        ' runs.
                        My.Computer.FileSystem.RenameFile(m_FilePath & mstrFileName & ".csv", strCleanName & ".csv")
                        bCsvRenamed = True
                    End If
                    If My.Computer.FileSystem.FileExists(m_FilePath & mstrFileName & ".xml") Then
                        ' If this rename fails after the CSV was renamed, the Catch block below
                        ' puts the CSV back.
                        My.Computer.FileSystem.RenameFile(m_FilePath & mstrFileName & ".xml", strCleanName & ".xml")
                    End If
                    ' FileName, and with it Key, changes only after the renames above succeed. If
                    ' a rename throws, the CSV is given back its old name, FileName keeps its old
                    ' value and the XML is written under that old name.
                    mstrFileName = strCleanName
                    End If
                Catch ex As Exception
                    ' FileName still holds the old name here, because the assignment in the Try
                    ' was not reached, so it gives the CSV its original name.
                    If bCsvRenamed Then
                        My.Computer.FileSystem.RenameFile(m_FilePath & strCleanName & ".csv", mstrFileName & ".csv")
                    End If
                    ' Points the write back at the old XML name, since fs still held the new name
                    ' chosen by the search.
                    fs = m_FilePath & mstrFileName & ".xml"
                End Try
            Else
                ' Name unchanged: the existing XML goes to the Recycle Bin before it is written
                ' again.
                If My.Computer.FileSystem.FileExists(fs) Then
                    FileIO.FileSystem.DeleteFile(fs, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                End If
            End If
        End If

        ' Serializing the runtime type writes the public read/write properties, including the
        ' nested Options and connection info objects. Read-only and Friend members are left out.
        objSerializer = New Xml.Serialization.XmlSerializer(Me.GetType)
        ' Creates the XML file at fs, or overwrites it if it still exists, as when the search loop
        ' stopped on the current name.
        objXMLOut = New Xml.XmlTextWriter(fs, System.Text.Encoding.UTF8)
        objSerializer.Serialize(objXMLOut, Me)
        ' Closing the writer flushes the serialized XML to disk before the event tells listeners
        ' the save is done.
        objXMLOut.Close()

        If bNotifyGUI Then
            RaiseEvent SurveySaved()
        End If

    End Sub

    ''' <summary>
    ''' Passes the data object's load progress to whoever listens to this survey.
    ''' </summary>
    Private Sub mobjSurveyData_LoadProgress(ByVal Percent As Short) Handles mobjSurveyData.LoadProgress
        RaiseEvent LoadProgress(Percent)
    End Sub

    ''' <summary>
    ''' A public parameterless constructor lets XmlSerializer create instances when reading, so
    ''' these defaults hold for any property the XML does not supply.
    ''' </summary>
    Public Sub New()

        mnTariffID = 1
        mobjSurveyData = New cProData
        msngVoltage = 240
        ' The name of the account running the program becomes the default author.
        mstrCreatedBy = My.User.Name
        mstrLoggerType = "SPC Pro"
        mstrLoggerName = "Unnamed Logger"
        mstrSerialNumber = vbNullString
        mstrSurveyName = "New Survey"
        mstrNotes = vbNullString
        mvarSupplyType = SupplyType.ThreePhase
        ' The default file name is the creation time written to the second as 14 digits. Two
        ' surveys created in the same second get the same name.
        mstrFileName = Format(Date.Now, "yyyyMMddHHmmss")
        msngPowerFactor = 0.95
        mstrFormat = "1.0"
        mnVoltagePhase = 0
        ' Both connection objects exist from the start, which the VoltagePhase setter depends on.
        mobjConnectionInfo = New cConnectionInfo
        mobjInitialConnectionInfo = New cConnectionInfo

        msngCO2Factor = gDefaultCO2Factor

    End Sub

End Class
