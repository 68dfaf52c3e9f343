''' <summary>
''' Keeps a table of per-utility calorific values, unit labels and kWh factors, loaded once in the
''' constructor and then queried by utility name. When the data file is absent, six defaults named
''' from the current language's strings are built and written as a header line plus pipe-separated
''' rows, with any write error ignored. When the file exists, its rows after the header are parsed,
''' and any read or parse exception replaces them with the defaults. Lookups compare names as
''' stored, and an unknown name yields zero, a zeroed record, or Nothing for units. GetMeterFactor
''' uses fixed values instead of the table.
''' </summary>
Public Class cCalValManager

    Public Structure CalorificValue
        Public utility As String
        Public calorificValue As Double
        Public units As String
        Public kWhFactor As Double
    End Structure

    Dim m_CalVal() As CalorificValue

    Private m_AppStrings As ApplicationStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property

    Public Sub New()
        Dim strFile As String = GetDataPath() & "CalorificValues.txt"

        If My.Computer.FileSystem.FileExists(strFile) = False Then
            CreateDefaults()
            WriteDefaults(strFile)
        Else
            If ReadDefaults(strFile) = False Then
                CreateDefaults()
            End If
        End If

    End Sub
    Private Sub CreateDefaults()

        ReDim m_CalVal(5)
        With m_CalVal(0)
            .utility = AppStrings.Electricity
            .calorificValue = 1
            .units = ""
            .kWhFactor = 1
        End With

        With m_CalVal(1)
            .utility = AppStrings.Gas
            .calorificValue = 39.2
            .units = "MJ/m3"
            .kWhFactor = 0.2777777778
        End With

        With m_CalVal(2)
            .utility = AppStrings.Heat
            .calorificValue = 1
            .units = ""
            .kWhFactor = 1
        End With

        With m_CalVal(3)
            .utility = AppStrings.Oil
            .calorificValue = 10.7
            .units = "kWh/litre"
            .kWhFactor = 1
        End With

        With m_CalVal(4)
            .utility = AppStrings.Steam
            .calorificValue = 0
            .units = "MJ/kg"
            .kWhFactor = 0.2777777778
        End With

        With m_CalVal(5)
            .utility = AppStrings.Water
            .calorificValue = 0
            .units = ""
            .kWhFactor = 0
        End With
    End Sub

    Private Sub WriteDefaults(ByVal strFile As String)

        Try
            If My.Computer.FileSystem.FileExists(strFile) Then FileIO.FileSystem.DeleteFile(strFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            Using sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False)
            Dim strHeader As String

            strHeader = AppStrings.CalorificValuesHeader
            sw.WriteLine(strHeader)

            Dim I As Integer
            For I = 0 To m_CalVal.Length - 1
                strHeader = m_CalVal(I).utility & "|"
                strHeader &= Format(m_CalVal(I).calorificValue) & "|"
                strHeader &= m_CalVal(I).units & "|"
                strHeader &= Format(m_CalVal(I).kWhFactor)
                sw.WriteLine(strHeader)
            Next I

            sw.Flush()
            sw.Close()
            sw.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Function ReadDefaults(ByVal strFile As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(strFile) Then
                Using sw As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.ASCII)

                Dim strHeader As String = sw.ReadLine


                Dim I As Integer = 0
                Dim strArray() As String
                ReDim m_CalVal(0)
                Do Until sw.EndOfStream
                    strHeader = sw.ReadLine
                    I += 1
                    ReDim Preserve m_CalVal(I - 1)
                    strArray = strHeader.Split(CChar("|"))
                    With m_CalVal(I - 1)
                        .utility = strArray(0)
                        .calorificValue = Double.Parse(strArray(1))
                        .units = strArray(2)
                        .kWhFactor = Double.Parse(strArray(3))
                    End With
                Loop

                sw.Close()
                sw.Dispose()

                Return True
                End Using
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    Public Function GetCalorificValue(ByVal Utility As String) As CalorificValue
        Dim Dummy As CalorificValue


        For I As Integer = 0 To m_CalVal.Length - 1
            If m_CalVal(I).utility = Utility Then
                GetCalorificValue = m_CalVal(I)
                Exit Function
            End If
        Next

        Dummy.units = ""
        Dummy.utility = Utility
        Dummy.calorificValue = 0
        Dummy.kWhFactor = 0

        GetCalorificValue = Dummy

    End Function
    Public Function GetCalorificValueUnits(ByVal Utility As String) As String

        For I As Integer = 0 To m_CalVal.Length - 1
            If m_CalVal(I).utility = Utility Then
                Return m_CalVal(I).units
            End If
        Next

        Return Nothing
    End Function

    Public Function GetCalorificValueNumber(ByVal Utility As String) As Double
        For I As Integer = 0 To m_CalVal.Length - 1
            If m_CalVal(I).utility = Utility Then
                Return m_CalVal(I).calorificValue
            End If
        Next

        Return 0
    End Function

    Public Function GetMeterFactor(ByVal Utility As String) As Double
        If Utility.ToUpper = AppStrings.Gas.ToUpper And IsUK() Then
            Return 1.02264
        ElseIf Utility.ToUpper = "NONE" Then
            Return 0
        Else
            Return 1
        End If
    End Function

    Public Function GetkWhFactor(ByVal Utility As String) As Double
        For I As Integer = 0 To m_CalVal.Length - 1
            If m_CalVal(I).utility = Utility Then
                Return m_CalVal(I).kWhFactor
            End If
        Next

        Return 0
    End Function
End Class
