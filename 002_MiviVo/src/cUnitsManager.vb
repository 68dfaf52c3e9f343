' Holds a table of measurement units for each utility, with a factor to that utility's standard
' unit, and feeds it to combo boxes and lookups. The constructor reads Units.txt, a pipe-delimited
' file with a header line, and writes the built-in table when the file is missing. Element 0 is
' always a None row with factor 0. WriteDefaults never saves that row, and ReadDefaults recreates
' it before the data rows, so the None utility always comes first in the combos.
Option Strict Off
Option Explicit On
Imports GarviFen

Public Class cUnitsManager

    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            AppStrings = m_appStrings
        End Get
    End Property

    Private Sub PopulateString()
        ' Option Strict Off lets this assignment compile without the cast that cTariffManager
        ' uses. A value of the wrong type still fails at run time.
        m_appStrings = LanguageLibrary.CurrentLanguage
    End Sub

    Public Structure Units
        Dim utility As String
        Dim variable As String
        Dim units As String
        ''' <summary>
        ''' The value GetStandardUnitsFactor returns for this utility and units pair. It is 0 for
        ''' the None row.
        ''' </summary>
        Dim multiplerToStandard As Double
    End Structure

    ''' <summary>
    ''' Several rows share one utility, one row for each unit it can be measured in.
    ''' </summary>
    Private m_Units() As Units

    ''' <summary>
    ''' PopulateString runs first because the defaults read their names from AppStrings. A file that
    ''' cannot be read is left untouched, and the built-in table is used in memory only.
    ''' </summary>
    Public Sub New()
        PopulateString()

        Dim strFile As String = GetDataPath() & "Units.txt"
        If Not My.Computer.FileSystem.FileExists(strFile) Then
            CreateDefaults()
            WriteDefaults(strFile)
        Else
            If Not ReadDefaults(strFile) Then
                CreateDefaults()
            End If
        End If
    End Sub

    Private Sub CreateDefaults()

        ' The upper bound 13 gives fourteen rows, with the None row at index 0.
        ReDim m_Units(13)

        m_Units(0).utility = AppStrings.None
        m_Units(0).variable = AppStrings.None
        m_Units(0).units = AppStrings.None
        m_Units(0).multiplerToStandard = 0

        m_Units(1).utility = AppStrings.Electricity
        m_Units(1).variable = AppStrings.Energy
        m_Units(1).units = "kWh"
        m_Units(1).multiplerToStandard = 1

        m_Units(2).utility = AppStrings.Electricity
        m_Units(2).variable = AppStrings.Energy
        m_Units(2).units = "MWh"
        m_Units(2).multiplerToStandard = 0.001

        m_Units(3).utility = AppStrings.Gas
        m_Units(3).variable = AppStrings.Volume
        m_Units(3).units = "m3"
        m_Units(3).multiplerToStandard = 1

        m_Units(4).utility = AppStrings.Gas
        m_Units(4).variable = AppStrings.Volume
        m_Units(4).units = "cu ft"
        m_Units(4).multiplerToStandard = 0.02832

        m_Units(5).utility = AppStrings.Heat
        m_Units(5).variable = AppStrings.Energy
        m_Units(5).units = "kWh"
        m_Units(5).multiplerToStandard = 1

        m_Units(6).utility = AppStrings.Heat
        m_Units(6).variable = AppStrings.Energy
        m_Units(6).units = "MWh"
        m_Units(6).multiplerToStandard = 0.001

        m_Units(7).utility = AppStrings.Oil
        m_Units(7).variable = AppStrings.Volume
        m_Units(7).units = "litre"
        m_Units(7).multiplerToStandard = 0.001

        m_Units(8).utility = AppStrings.Oil
        m_Units(8).variable = AppStrings.Volume
        m_Units(8).units = "gallon"
        m_Units(8).multiplerToStandard = 0.004546

        m_Units(9).utility = AppStrings.Steam
        m_Units(9).variable = AppStrings.Mass
        m_Units(9).units = "kg"
        m_Units(9).multiplerToStandard = 1

        m_Units(10).utility = AppStrings.Steam
        m_Units(10).variable = AppStrings.Mass
        m_Units(10).units = "lb"
        m_Units(10).multiplerToStandard = 0.4536

        m_Units(11).utility = AppStrings.Water
        m_Units(11).variable = AppStrings.Volume
        m_Units(11).units = "m3"
        m_Units(11).multiplerToStandard = 1

        m_Units(12).utility = AppStrings.Water
        m_Units(12).variable = AppStrings.Volume
        m_Units(12).units = "litre"
        m_Units(12).multiplerToStandard = 0.001

        m_Units(13).utility = AppStrings.Water
        m_Units(13).variable = AppStrings.Volume
        m_Units(13).units = "gallon"
        m_Units(13).multiplerToStandard = 0.004546

    End Sub

    ''' <summary>
    ''' Writes the header, then one "utility|variable|units|factor" line per row. Exceptions are
    ''' swallowed, so a failed write leaves only the in-memory table.
    ''' </summary>
    Private Sub WriteDefaults(ByVal strFile As String)
        Try
            If My.Computer.FileSystem.FileExists(strFile) Then FileIO.FileSystem.DeleteFile(strFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            Using sWriter As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False)
            Dim str As String
            str = AppStrings.UnitsHeader
            sWriter.WriteLine(str)

            Dim i As Integer
            ' Starts at 1 so the None row is not saved, since ReadDefaults adds it back.
            For i = 1 To m_Units.Length - 1
                str = m_Units(i).utility & "|"
                str &= m_Units(i).variable & "|"
                str &= m_Units(i).units & "|"
                str &= Format(m_Units(i).multiplerToStandard)
                sWriter.WriteLine(str)
            Next i
            sWriter.Flush()
            sWriter.Close()
            sWriter.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Function ReadDefaults(ByVal strFile As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(strFile) Then

                ' Decoded as UTF-8, the same encoding WriteDefaults uses.
                Using sReader As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.UTF8)

                ' The None row is rebuilt first. A header-only file still returns True, and it
                ' leaves a table that holds just that row.
                ReDim m_Units(0)
                m_Units(0).utility = AppStrings.None
                m_Units(0).variable = AppStrings.None
                m_Units(0).units = AppStrings.None
                m_Units(0).multiplerToStandard = 0

                Dim str As String
                str = sReader.ReadLine

                ' i starts at 1, so the first data line sets i to 2 and is stored at index 1,
                ' after the None row.
                Dim i As Integer = 1
                While Not sReader.EndOfStream
                    str = sReader.ReadLine
                    i += 1
                    ReDim Preserve m_Units(i - 1)
                    ' Under Option Strict Off, the string "|" is converted to the separator
                    ' character. A line with fewer than four fields, or a factor Double.Parse
                    ' rejects, throws and returns False, and the constructor then rebuilds the
                    ' whole table.
                    Dim aryStr() As String = str.Split("|")
                    m_Units(i - 1).utility = aryStr(0)
                    m_Units(i - 1).variable = aryStr(1)
                    m_Units(i - 1).units = aryStr(2)
                    m_Units(i - 1).multiplerToStandard = Double.Parse(aryStr(3))
                End While

                sReader.Close()
                sReader.Dispose()
                End Using
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ' Populates the utilities combobox with utility names
    Public Sub PopulateUtilityCombo(ByRef cboBox As System.Windows.Forms.ComboBox)
        Dim i As Integer
        cboBox.Items.Clear()

        For i = 0 To m_Units.Length - 1
            ' The Contains check lists each utility once, even though several rows share it. For
            ' example, Electricity appears once for its kWh and MWh rows. The order follows the
            ' table.
            If Not cboBox.Items.Contains(m_Units(i).utility) Then cboBox.Items.Add(m_Units(i).utility)
        Next i
    End Sub

    ' Populates the utilities combobox with utility names
    Public Sub PopulateUtilityGridCombo(ByRef cboBox As System.Windows.Forms.DataGridViewComboBoxCell)
        Dim i As Integer
        cboBox.Items.Clear()

        For i = 0 To m_Units.Length - 1
            ' The same one-entry-per-utility listing, for a grid cell.
            If Not cboBox.Items.Contains(m_Units(i).utility) Then cboBox.Items.Add(m_Units(i).utility)
        Next i
    End Sub

    ' Populates the units combobox with units for the specifies utility
    Public Sub PopulateUnitsCombo(ByRef cboBox As System.Windows.Forms.ComboBox, ByVal Utility As String)
        Dim i As Integer
        cboBox.Items.Clear()
        For i = 0 To m_Units.Length - 1
            ' The utility name must match exactly, including case. An unknown utility leaves the
            ' combo empty.
            If m_Units(i).utility = Utility Then
                If Not cboBox.Items.Contains(m_Units(i).units) Then cboBox.Items.Add(m_Units(i).units)
            End If
        Next i
    End Sub

    ' Populates the units combobox with units for the specifies utility
    Public Sub PopulateUnitsGridCombo(ByRef cboBox As System.Windows.Forms.DataGridViewComboBoxCell, ByVal Utility As String)
        Dim i As Integer
        cboBox.Items.Clear()
        For i = 0 To m_Units.Length - 1
            If m_Units(i).utility = Utility Then
                ' The same exact, case-sensitive match as PopulateUnitsCombo.
                If Not cboBox.Items.Contains(m_Units(i).units) Then cboBox.Items.Add(m_Units(i).units)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Both names must match exactly: for example, ("Gas", "cu ft") gives 0.02832. No match also
    ''' gives 0, the same value as the None row.
    ''' </summary>
    Public Function GetStandardUnitsFactor(ByVal sUtility As String, ByVal sUnits As String) As Double
        Dim i As Integer
        For i = 0 To m_Units.Length - 1
            If m_Units(i).utility = sUtility Then
                If m_Units(i).units = sUnits Then Return m_Units(i).multiplerToStandard
            End If
        Next i
        Return 0
    End Function

    Public Function GetVariable(ByVal sUnits As String) As String
        Dim i As Integer
        For i = 0 To m_Units.Length - 1
            ' Only the units name is matched, across all utilities, so the first row wins. "m3"
            ' gives the Gas row's Volume, and "kWh" gives the Electricity row's Energy.
            If m_Units(i).units = sUnits Then Return m_Units(i).variable
        Next i
        Return String.Empty
    End Function


End Class
