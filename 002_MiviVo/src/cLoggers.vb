''' <summary>
''' Keeps loggers in a VB Collection keyed by each logger's Key, so lookups, removal and duplicate
''' checks go by key, while ContainsName scans every logger for a matching Name. Add skips any
''' logger whose key is empty or already present. Each logger it stores is handed the single
''' listener created in the constructor. Any LoggerNameChanged raised by that shared listener is
''' raised again by this class with the same arguments, so subscribers need to watch only the
''' collection. Item returns Nothing for an unknown key and Remove ignores one, so neither throws on
''' a missing entry.
''' </summary>
Public Class cLoggers
    Implements System.Collections.IEnumerable

    Public Event LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String)


	Private mCol As Collection	'local copy of collection object

    Private WithEvents mobjLoggerListener As cLoggerListener

    'Purpose : To add a logger to the collection of loggers
    Public Sub Add(ByRef objLogger As cLogger)
        Dim strKey As String

        strKey = objLogger.Key
        If Not strKey = vbNullString Then
            If Not (mCol.Contains(strKey)) Then
                mCol.Add(objLogger, strKey)
                objLogger.AddListener(mobjLoggerListener)

            End If
        End If

    End Sub

    'Purpose : Checks whether the loggers collection contains the
    '          specified logger name
    Public Function ContainsName(ByVal strDeviceName As String) As Boolean

        Dim objLogger As cLogger

        For Each objLogger In mCol
            If objLogger.Name = strDeviceName Then
                Return True
            End If
        Next

        Return False

    End Function

	Default Public ReadOnly Property Item(ByVal vstrKey As String) As cLogger
		Get
			If (mCol.Contains(vstrKey)) Then
				Item = mCol(vstrKey)
			Else
                Item = Nothing
			End If
		End Get
	End Property


	Public ReadOnly Property Count() As Integer
		Get
			Count = mCol.Count()
		End Get
	End Property

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mCol.GetEnumerator
	End Function

    Public Sub Remove(ByRef vstrIndexKey As String)
        If mCol.Contains(vstrIndexKey) Then
            mCol.Remove(vstrIndexKey)
        End If

    End Sub

    Public Sub New()
        mCol = New Collection
        mobjLoggerListener = New cLoggerListener()
    End Sub

    Private Sub mobjLoggerListener_LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String) Handles mobjLoggerListener.LoggerNameChanged
        RaiseEvent LoggerNameChanged(strNewName, strLoggerKey)
    End Sub

End Class
