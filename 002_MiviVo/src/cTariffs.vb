''' <summary>
''' Holds cTariff objects in insertion order on top of CollectionBase, with typed wrappers around
''' the base list plus lookup and replacement by ID. The class's own MoveNext, Reset and Current
''' form a separate cursor held in mPos. That cursor is independent of the enumerator from
''' GetEnumerator, which the methods here use internally.
''' </summary>
Public Class cTariffs
    Inherits System.Collections.CollectionBase

    ' For enumerating
    Private mPos As Integer = -1

    ''' <summary>
    ''' Finds the first tariff with the same ID, removes it and appends the given object, so the
    ''' replaced tariff moves to the end of the list. The method returns straight after the change,
    ''' before the enumerator is advanced again. It returns False and adds nothing when no ID
    ''' matches.
    ''' </summary>
    Public Function Update(ByRef robjTariff As cTariff) As Boolean
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID = robjTariff.ID Then
                Remove(objTariff)
                Add(robjTariff)
                Return True
            End If
        Loop
        Return False
    End Function

    Public Function Clone() As cTariffs
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator
        Dim tariffs As New cTariffs

        enumerator = GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' Each entry is the result of that tariff's own Clone, so adding to or removing from
            ' the copy leaves this list unchanged.
            tariffs.Add(objTariff.Clone)
        Loop
        Return tariffs
    End Function

    Public Sub Add(ByRef objTariff As cTariff)
        List.Add(objTariff)
    End Sub

    Public Sub Insert(ByVal nIndex As Integer, ByRef objTariff As cTariff)
        List.Insert(nIndex, objTariff)
    End Sub

    Public Sub Remove(ByRef objTariff As cTariff)
        List.Remove(objTariff)
    End Sub

    Public Function Contains(ByRef objTariff As cTariff) As Boolean
        Contains = List.Contains(objTariff)
    End Function

    Public Function IndexOf(ByRef objTariff As cTariff) As Integer
        IndexOf = List.IndexOf(objTariff)
    End Function

    Public Sub CopyTo(ByRef arrTariffs() As cTariff, ByVal nIndex As Integer)
        List.CopyTo(CType(arrTariffs, Array), nIndex)
    End Sub

    Default Public ReadOnly Property Tariff(ByVal nIndex As Integer) As cTariff
        Get
            Try
                ' An invalid index is swallowed here, so callers get Nothing instead of an
                ' exception.
                Return CType(List.Item(nIndex), cTariff)
            Catch ex As Exception

            End Try
            Return Nothing
        End Get
    End Property

    Public Function MoveNext() As Boolean
        ' The cursor starts at -1, so the first call moves to index 0. Once it passes the last
        ' item, Current throws until Reset is called.
        mPos += 1
        If mPos < List.Count Then Return True
        Return False
    End Function

    Public Sub Reset()
        mPos = -1
    End Sub

    Public ReadOnly Property Current() As cTariff
        Get
            Return CType(List.Item(mPos), cTariff)
        End Get
    End Property

    Public Function GetTariff(ByVal nID As Long) As cTariff
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            ' When no ID matches, the first tariff is returned instead. Nothing is returned only
            ' for an empty list.
            If objTariff.ID = nID Then Return objTariff
        Loop
        If Me.Count > 0 Then Return Me.Tariff(0)

        Return Nothing
    End Function
    ''' <summary>
    ''' The same search as GetTariff, but this returns Nothing when no ID matches.
    ''' </summary>
    Public Function FindTariffByID(ByVal nID As Long) As cTariff
        Dim objTariff As cTariff
        Dim enumerator As System.Collections.IEnumerator

        enumerator = GetEnumerator
        Do While enumerator.MoveNext
            objTariff = CType(enumerator.Current, cTariff)
            If objTariff.ID = nID Then Return objTariff
        Loop
        Return Nothing
    End Function
End Class
