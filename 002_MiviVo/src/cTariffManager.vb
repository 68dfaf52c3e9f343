' Keeps the in-memory list of tariffs and the default unit cost for each utility, and stores them
' on disk. Each tariff goes to its own XML file under the Tariffs folder of the data path, and the
' default costs go to a pipe-delimited Costs.txt. The constructor loads or creates the default
' costs, and LoadTariffs must be called after it to fill the list. When no tariff loads,
' LoadTariffs builds a single-rate tariff and a day/night tariff. Lookups, ID allocation and
' on-demand default tariffs all walk the same cTariffs collection, so changes made through Add,
' Update or Delete show up in them at once. SaveTariffs writes every tariff back.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization
Imports System.Xml
Imports GarviFen

Public Class cTariffManager

    ''' <summary>
    ''' Localized strings, captured once by the constructor. Default utility names and tariff names
    ''' are read from here, so they follow the language that was current when this manager was
    ''' built.
    ''' </summary>
    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            AppStrings = m_appStrings
        End Get
    End Property

    Public ReadOnly Property Tariffs() As cTariffs
        Get
            Tariffs = mobjTariffs
        End Get
    End Property

    Private Sub PopulateString()
        ' CType is required under Option Strict On, and it fails at run time if the current
        ' language object is not an ApplicationStrings.
        m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)
    End Sub

    ' A default cost is set up for each utility.
    Public Structure DefaultCost
        ''' <summary>
        ''' Matched case-insensitively by GetDefaultCost against a tariff's utility name.
        ''' </summary>
        Dim utility As String
        ''' <summary>
        ''' Copied into a tariff item's CostRate by GetDefaultTariff, and used by LoadTariffs as the
        ''' rate for the single-rate tariff when it is above zero.
        ''' </summary>
        Dim unitCost As Double
        ''' <summary>
        ''' Copied into a tariff item's CostPer by GetDefaultTariff.
        ''' </summary>
        Dim units As String
    End Structure

    ''' <summary>
    ''' One entry per utility. CreateDefaults fills six entries, and ReadDefaults fills one entry
    ''' per data line of Costs.txt.
    ''' </summary>
    Private m_DefaultCosts() As DefaultCost

    Private mobjTariffs As cTariffs

    ' Delete the tariff and any associated file
    Public Sub Delete(ByRef robjTariff As cTariff)
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        ' A tariff is matched by ID, not by object reference, so a copy that has the same ID still
        ' removes the stored instance. Only the first match is removed.
        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID = robjTariff.ID Then
                mobjTariffs.Remove(objTariff)
                Exit Do
            End If
        Loop
        ' The file is found by the name of the tariff passed in. If no file has that name, only
        ' the in-memory entry is removed.
        Dim strFile As String = GetDataPath() & "Tariffs\" & robjTariff.Name & ".xml"
        If My.Computer.FileSystem.FileExists(strFile) Then _
        My.Computer.FileSystem.DeleteFile(strFile)
    End Sub

    Public Function Update(ByRef robjTariff As cTariff) As Boolean
        ' cTariffs.Update swaps the stored tariff for this one. It returns False, and adds
        ' nothing, when no tariff has the same ID.
        Update = mobjTariffs.Update(robjTariff)

    End Function

    ' Save the tariff data file to disk
    Public Sub SaveTariffs()
        Dim strPath As String = GetDataPath() & "Tariffs\"

        ' Creating the folder first lets each SaveTariff call write into it on the first run.
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then My.Computer.FileSystem.CreateDirectory(strPath)

        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' Every tariff in the list is written, not only the changed ones.
            objTariff.SaveTariff(strPath)
        Loop

    End Sub

    ''' <summary>
    ''' The new tariff is in memory only until SaveTariffs runs. Its ID is one more than the highest
    ''' ID in use, so gaps left by deletions are not reused: for IDs 1, 2 and 5 the new ID is 6.
    ''' </summary>
    Public Function Add(ByVal Name As String, ByVal Supplier As String, ByVal Utility As String) As cTariff
        Dim objTariff As New cTariff
        With objTariff
            .ID = GetNextID()
            .Name = Name
            .Supplier = Supplier
            .Utility = Utility
        End With
        mobjTariffs.Add(objTariff)
        Add = objTariff
    End Function

    ''' <summary>
    ''' PopulateString must run before CreateDefaults, because CreateDefaults reads utility names
    ''' from AppStrings. A missing Costs.txt is created from the defaults. A file that cannot be
    ''' read is left as it is, and the defaults are used in memory only.
    ''' </summary>
    Public Sub New()
        mobjTariffs = New cTariffs

        PopulateString()

        Dim strFile As String = GetDataPath() & "Costs.txt"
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
        ' The upper bound 5 gives six elements, indexes 0 to 5.
        ReDim m_DefaultCosts(5)

        m_DefaultCosts(0).utility = AppStrings.Electricity
        m_DefaultCosts(0).unitCost = 0.1
        m_DefaultCosts(0).units = "kWh"

        m_DefaultCosts(1).utility = AppStrings.Gas
        m_DefaultCosts(1).unitCost = 0.03
        m_DefaultCosts(1).units = "kWh"

        m_DefaultCosts(2).utility = AppStrings.Heat
        m_DefaultCosts(2).unitCost = 0.05
        m_DefaultCosts(2).units = "kWh"

        m_DefaultCosts(3).utility = AppStrings.Oil
        m_DefaultCosts(3).unitCost = 0.75
        m_DefaultCosts(3).units = "litre"

        m_DefaultCosts(4).utility = AppStrings.Steam
        m_DefaultCosts(4).unitCost = 0.1
        m_DefaultCosts(4).units = "kg"

        m_DefaultCosts(5).utility = AppStrings.Water
        m_DefaultCosts(5).unitCost = 1.2
        m_DefaultCosts(5).units = "m3"

    End Sub

    ''' <summary>
    ''' Writes the header line and then one "utility|cost|units" line per entry. For example, the
    ''' electricity entry is written as its localized name followed by "|0.1|kWh". Any exception is
    ''' swallowed, so a failed write leaves only the in-memory defaults.
    ''' </summary>
    Private Sub WriteDefaults(ByVal strFile As String)
        Try
            ' An existing file is sent to the recycle bin instead of being deleted outright.
            If My.Computer.FileSystem.FileExists(strFile) Then _
            FileIO.FileSystem.DeleteFile(strFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            Using sWriter As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False)
            Dim str As String
            str = AppStrings.TariffsHeader
            sWriter.WriteLine(str)

            Dim i As Integer
            For i = 0 To m_DefaultCosts.Length - 1
                str = m_DefaultCosts(i).utility & "|"
                str &= Format(m_DefaultCosts(i).unitCost) & "|"
                str &= m_DefaultCosts(i).units
                sWriter.WriteLine(str)
            Next i
            sWriter.Flush()
            sWriter.Close()
            sWriter.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Skips the header line, then splits each later line on "|" into utility, cost and units. A
    ''' line with fewer than three fields, or a cost that Double.Parse rejects, throws. The catch
    ''' then returns False, and the constructor replaces the partly filled array through
    ''' CreateDefaults.
    ''' </summary>
    Private Function ReadDefaults(ByVal strFile As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(strFile) Then

                Using sReader As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.UTF8)

                Dim str As String
                str = sReader.ReadLine

                Dim i As Integer = 0
                ' Starts with one element. The first data line gives i = 1 and keeps index 0
                ' through ReDim Preserve, so after three lines the array holds indexes 0 to 2.
                ReDim m_DefaultCosts(0)
                While Not sReader.EndOfStream
                    str = sReader.ReadLine
                    i += 1
                    ReDim Preserve m_DefaultCosts(i - 1)
                    Dim aryStr() As String = str.Split("|"c)
                    m_DefaultCosts(i - 1).utility = aryStr(0)
                    m_DefaultCosts(i - 1).unitCost = Double.Parse(aryStr(1))
                    m_DefaultCosts(i - 1).units = aryStr(2)
                End While
                ' A file with only a header, or an empty file, gives i = 0 and counts as a failed
                ' read.
                If i = 0 Then Return False

                sReader.Close()
                sReader.Dispose()
                Return True
                End Using
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ' Gets the next available ID for a tariff
    Private Function GetNextID() As Long

        Dim nMaxID As Long = 0
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID > nMaxID Then
                nMaxID = objTariff.ID
            End If
        Loop
        GetNextID = nMaxID + 1

    End Function

    Public Sub LoadTariffs()

        Dim strPath As String = GetDataPath() & "Tariffs\"

        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then My.Computer.FileSystem.CreateDirectory(strPath)

        Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        ' The search includes subfolders, so an XML file anywhere under Tariffs is loaded. IDs are
        ' not checked for duplicates across files.
        files = My.Computer.FileSystem.GetFiles(strPath, FileIO.SearchOption.SearchAllSubDirectories, "*.xml")

        gobjStartLog.Entry("Tariff file retrieval - " & files.Count & " files.")

        Dim xmlread As XmlTextReader = Nothing
        ' One serializer is built for the whole loop and reused for each file.
        Dim serializer As New XmlSerializer(GetType(cTariff))
        Dim objTariff As cTariff
        Dim strFile As String
        For Each strFile In files
            Try
                xmlread = New XmlTextReader(strFile.ToString)
                ' With no resolver, the reader does not fetch external DTDs or entities that a
                ' tariff file refers to.
                xmlread.XmlResolver = Nothing
                objTariff = CType(serializer.Deserialize(xmlread), cTariff)
                mobjTariffs.Add(objTariff)
            Catch ex As Exception
                gobjStartLog.Entry("Exception loading tariffs.")
                gobjStartLog.LogException(ex)
            Finally
                If xmlread IsNot Nothing Then xmlread.Close()
            End Try
        Next

        ' Create any default tariffs (if required)
        If mobjTariffs.Count = 0 Then
            Dim objTariffItem As cTariffItem
            Dim cost As DefaultCost
            ' Fallback rate, used when no electricity default cost exists. GetDefaultCost then
            ' returns a zeroed entry, and a cost of zero or less is ignored.
            Dim dblRate As Double = 0.12
            cost = GetDefaultCost(AppStrings.Electricity)
            If cost.unitCost > 0 Then dblRate = cost.unitCost

            objTariff = New cTariff
            ' The fixed IDs 1 and 2 cannot clash, because this branch runs only when the list is
            ' empty.
            objTariff.ID = 1
            objTariff.Name = AppStrings.TariffDefaultSingleRate
            objTariffItem = New cTariffItem
            objTariffItem.Number = 1
            objTariffItem.Description = AppStrings.TariffAllDayRate
            ' The start and end times are both 0 (midnight), which makes this the tariff's single
            ' all-day item.
            objTariffItem.StartTime = Date.FromOADate(0)
            objTariffItem.EndTime = Date.FromOADate(0)
            objTariffItem.CostRate = CSng(dblRate)
            objTariff.TariffItems.Add(objTariffItem)
            mobjTariffs.Add(objTariff)

            objTariff = New cTariff
            objTariff.ID = 2
            objTariff.Name = AppStrings.TariffDefaultDayAndNightRate
            objTariffItem = New cTariffItem
            objTariffItem.Number = 1
            objTariffItem.Description = AppStrings.TariffNightRate
            objTariffItem.StartTime = Date.FromOADate(0)
            ' 7/24 of a day is 07:00, so the night item runs from 00:00 to 07:00 and the day item
            ' runs from 07:00 back to midnight.
            objTariffItem.EndTime = Date.FromOADate(7 / 24)
            objTariffItem.CostRate = 0.07F
            objTariff.TariffItems.Add(objTariffItem)
            objTariffItem = New cTariffItem
            objTariffItem.Number = 2
            objTariffItem.Description = AppStrings.TariffDayRate
            objTariffItem.StartTime = Date.FromOADate(7 / 24)
            objTariffItem.EndTime = Date.FromOADate(0)
            objTariffItem.CostRate = 0.12F
            objTariff.TariffItems.Add(objTariffItem)
            mobjTariffs.Add(objTariff)
            gobjStartLog.Entry("Default tariffs created.")

        End If

    End Sub

    ' Looks up tariff data to find the tariff id
    Public Function LookupTariffID(ByVal TariffName As String, ByVal Utility As String) As Long
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' The utility is compared case-insensitively, but the tariff name must match exactly.
            ' The result is -1 when nothing matches.
            If objTariff.Utility.ToUpper = Utility.ToUpper Then
                If objTariff.Name = TariffName Then Return objTariff.ID
            End If
        Loop
        Return -1

    End Function

    ' Gets the default cost for the specified utility. There will be one of these
    ' for each utility. For all intents and purposes then, there is effectively a
    ' default tariff for each utility in the system.
    Public Function GetDefaultTariff(ByVal sUtility As String) As cTariff
        Dim objTariff As cTariff
        Dim objTI As cTariffItem
        Dim enumerator As System.Collections.IEnumerator
        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' Returns the first tariff for the utility, whatever its name, so a tariff the user
            ' created is returned ahead of any "(default)" tariff.
            If objTariff.Utility.ToUpper = sUtility.ToUpper Then
                Return objTariff
            End If
        Loop
        ' Create the default tariff for this Utility
        objTariff = New cTariff
        ' The same max-plus-one rule as GetNextID.
        objTariff.ID = GetMaxID() + 1
        ' The None utility gets just "None" in braces, while other utilities get the default label
        ' plus the utility name.
        If sUtility = AppStrings.None Then
            objTariff.Name = AppStrings.OpenBrace & AppStrings.None & AppStrings.CloseBrace
        Else
            objTariff.Name = AppStrings.OpenBrace & AppStrings.TariffDefault & " " & sUtility & AppStrings.CloseBrace
        End If
        objTariff.Utility = sUtility
        objTI = New cTariffItem
        objTI.Number = 1
        objTI.Description = AppStrings.TariffAllDayRate
        objTI.StartTime = Date.FromOADate(0)
        objTI.EndTime = Date.FromOADate(0)
        ' When no default cost exists for the utility, the rate is 0 and CostPer is Nothing.
        objTI.CostRate = CSng(GetDefaultCost(sUtility).unitCost)
        objTI.CostPer = GetDefaultCost(sUtility).units
        objTariff.TariffItems.Add(objTI)
        mobjTariffs.Add(objTariff)

        ' Writes every tariff, so creating one default also saves any unsaved edits to the others.
        SaveTariffs()

        Return objTariff

    End Function

    ''' <summary>
    ''' Case-insensitive match. When no entry matches, the result is a zeroed structure: unitCost is
    ''' 0 and both strings are Nothing.
    ''' </summary>
    Private Function GetDefaultCost(ByVal sUtility As String) As DefaultCost

        Dim d As DefaultCost
        For Each d In m_DefaultCosts
            If d.utility.ToUpper = sUtility.ToUpper Then Return d
        Next
        Dim nullD As DefaultCost
        Return nullD

    End Function

    ' Gets the maximum tariff ID
    Private Function GetMaxID() As Long
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator
        Dim lngMaxID As Long = 0
        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID > lngMaxID Then lngMaxID = objTariff.ID
        Loop
        Return lngMaxID
    End Function

    ''' <summary>
    ''' The Integer argument is compared with each tariff's ID. Unlike cTariffs.GetTariff, this
    ''' returns Nothing when no ID matches, with no fallback.
    ''' </summary>
    Public Function GetTariffByID(ByVal nTariffID As Integer) As cTariff

        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator
        enumerator = Tariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID = nTariffID Then
                Return objTariff
            End If
        Loop
        Return Nothing
    End Function

    Public Sub PopulateTariffsGridCombo(ByRef cboBox As System.Windows.Forms.DataGridViewComboBoxCell, ByVal Utility As String)
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        ' The cell is cleared first, so it lists only this utility's tariffs.
        cboBox.Items.Clear()

        enumerator = mobjTariffs.GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' The utility name must match exactly, including case, unlike the case-insensitive
            ' lookups above. Tariffs that share a name appear twice.
            If objTariff.Utility = Utility Then cboBox.Items.Add(objTariff.Name)
        Loop

    End Sub
End Class
