''' <summary>
''' Relays a rename request as the LoggerNameChanged event, passing the new name and logger key
''' through unchanged.
''' </summary>
Public Class cLoggerListener

    Public Event LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String)

    Public Sub ChangeLoggerName(ByVal strNewName As String, ByVal strLoggerKey As String)
        RaiseEvent LoggerNameChanged(strNewName, strLoggerKey)
    End Sub

End Class
