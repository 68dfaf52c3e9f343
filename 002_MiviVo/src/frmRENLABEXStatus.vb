' Collects status rows from every server that the server manager returns into one table, then
' shows one serial's rows at a time in a grid. On load, the code builds the table's columns and
' has each server append its rows to it. It then keeps the table in m_DataTable and fills the
' combo box with each distinct serial. Picking a serial filters that shared table by serial and
' sorts it by Sequence, newest first. The selection handler reads m_DataTable, so Load must fill
' it before any selection is made.
Imports GarviFen

Public Class frmRENLABEXStatus

#Region " Variables "

    Private m_DataTable As DataTable
    Private m_appStrings As ApplicationStrings

#End Region

#Region " Properties "

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

#End Region

#Region " Construction "

    Public Sub New()

        InitializeComponent()
        PopulateString()
    End Sub

#End Region

#Region " Methods/Functions "
    Private Sub PopulateString()
        ' The captions below come from the current language cast to ApplicationStrings, so this
        ' must run after InitializeComponent has created the controls.
        m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)
        btnCancel.Text = AppStrings.RenlabexStatusCancel
        Label1.Text = AppStrings.RenlabexStatusSerial
        Me.Text = AppStrings.RenlabexStatusTitle
    End Sub
#End Region

#Region " Event Handling "

    Private Sub frmRENLABEXStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim _DataTable As New DataTable

        _DataTable.Columns.Add("Serial")
        _DataTable.Columns.Add("TimeStamp")
        ' Sequence is typed Long so the descending sort is numeric (10 before 9); the other
        ' columns are left untyped.
        _DataTable.Columns.Add("Sequence", GetType(Long))
        _DataTable.Columns.Add("Power")
        _DataTable.Columns.Add("Logger")
        _DataTable.Columns.Add("TransferTime")
        _DataTable.Columns.Add("TransferInterval")

        Dim serverManager As cFTPServerManager = New cFTPServerManager
        Dim servers() As cFTPServer = serverManager.GetServers

        'Walk through all servers and add their status
        '
        If (Not servers Is Nothing) Then

            For Each server As cFTPServer In servers

                ' Each server appends its rows to the same table; if GetServers returns Nothing,
                ' the table stays empty and the combo box gets no items.
                server.GetRENLABEXStatusReport(_DataTable)

            Next

        End If

        m_DataTable = _DataTable

        'Run thorugh the table and extract all the serials
        '
        Dim sList As List(Of String) = New List(Of String)

        For Each drow As DataRow In m_DataTable.Rows

            ' Duplicate serials are skipped, so each serial is listed once, in the order it first
            ' appears.
            If (Not (sList.Contains(CType(drow("Serial"), String)))) Then
                sList.Add(CType(drow("Serial"), String))
            End If

        Next

        'Populate the CB with all serials
        '
        cboDTMs.Items.Clear()

        For Each serial As String In sList
            cboDTMs.Items.Add(serial)
        Next

        If (cboDTMs.Items.Count > 0) Then
            ' Setting the index raises SelectedIndexChanged, which shows the first serial's rows;
            ' with no serials, the grid is never bound.
            cboDTMs.SelectedIndex = 0
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub cboDTMs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDTMs.SelectedIndexChanged


        Dim serial As String = CType(cboDTMs.SelectedItem, String)

        Dim dataview As DataView = New DataView(m_DataTable)
        dataview.Sort = "Sequence DESC"
        ' Single quotes are doubled so a serial containing one stays a valid filter literal: ab'c
        ' becomes Serial='ab''c'.
        dataview.RowFilter = "Serial='" & Replace(serial, "'", "''") & "'"

        DataGridView1.DataSource = dataview
        DataGridView1.Refresh()


    End Sub

#End Region

End Class
