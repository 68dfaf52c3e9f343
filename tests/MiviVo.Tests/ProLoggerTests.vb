''' <summary>
''' The SPC Pro (cSPMax2): its readings turned into the .csv that cProSurvey loads, from an .SPD
''' file (File > Import, memory stick, FTP .dat) the test builds.
''' </summary>
Public Class ProLoggerTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "pro-" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        gFileCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Folder, True)
    End Sub

    Private Shared Sub PutWord(arr() As Byte, nAt As Integer, nValue As Integer)
        arr(nAt) = CByte(nValue Mod 256)
        arr(nAt + 1) = CByte(nValue \ 256)
    End Sub

    ''' <summary>
    ''' An .SPD as the memory stick holds it: the 512-byte status block (serial 2345, started
    ''' 01/03/2024 10:00:00, variable interval of 600 s, nRecords records), then the records.
    ''' </summary>
    Private Function WriteSPD(nRecords As Integer, ParamArray arrRecords()() As Integer) As String
        Dim arr(511 + 18 * arrRecords.Length) As Byte
        PutWord(arr, 0, 2345)
        PutWord(arr, 44, 2024) : arr(46) = 3 : arr(47) = 1 : arr(48) = 10
        arr(51) = 10
        PutWord(arr, 170, 600)
        arr(40) = CByte(nRecords)
        For i As Integer = 0 To arrRecords.Length - 1
            For j As Integer = 0 To 8
                PutWord(arr, 512 + 18 * i + 2 * j, arrRecords(i)(j))
            Next
        Next
        Dim sFile As String = m_Folder & "unit.SPD"
        File.WriteAllBytes(sFile, arr)
        Return sFile
    End Function

    Private Function ImportSPD(sFile As String, ByRef sCsv As String) As Boolean
        ' As frmMDIMain.ImportSPDFile hands the file to the download form, which has it written
        ' to <folder>\<FileName>.csv.
        Dim oPro As New cSPMax2("", "")
        Assert.True(oPro.RefreshStatusFromFile(sFile))
        oPro.DownloadFile = sFile
        oPro.DownloadMode = LoggerDownloadMode.FTPSite
        Dim bResult As Boolean = oPro.Download(m_Folder & "Survey")
        sCsv = File.ReadAllText(m_Folder & "Survey.csv")
        Return bResult
    End Function

    <Fact>
    Public Sub SPDImportWritesEachRecordAsItsCsvLineAtTheEndOfItsInterval()
        ' V 240.5, I 10.25/0/30 (twentieths of an amp), voltage angle, angles 350.5/240/120
        ' (tenths of a degree), frequency.
        Dim sFile As String = WriteSPD(2,
            {4810, 205, 0, 600, 0, 3505, 2400, 1200, 20000},
            {4600, 20, 40, 60, 0, 0, 2399, 1201, 20000})
        Dim sCsv As String = Nothing

        Assert.True(ImportSPD(sFile, sCsv))

        Assert.Equal("2024-03-01 10:10:00,240.5,10.25,0,30,350.5,240,120," & vbCrLf &
                     "2024-03-01 10:20:00,230,1,2,3,0,239.9,120.1," & vbCrLf, sCsv)
    End Sub

    <Fact>
    Public Sub SPDWithFewerRecordsThanItsStatusCountsImportsNothing()
        Dim sFile As String = WriteSPD(3,
            {4810, 205, 0, 600, 0, 3505, 2400, 1200, 20000},
            {4600, 20, 40, 60, 0, 0, 2399, 1201, 20000})
        Dim sCsv As String = Nothing

        Assert.False(ImportSPD(sFile, sCsv))

        Assert.Equal(String.Empty, sCsv)
    End Sub

End Class
