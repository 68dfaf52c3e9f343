' Writes timestamped lines to a log file inside a Logs\<log name> folder under the given
' application path. Initialize builds and creates that folder, and FileName then resolves names
' inside it, so Initialize must run first or the name is used as given. Entry writes only while
' FlaggedOn is set, and LogException always writes. Every write opens the file for appending and
' closes it again. Errors are silently skipped by On Error Resume Next.
Imports Microsoft.VisualBasic.Compatibility

Public Class cAppLog
    Private mstrPath As String
    Private mstrFileName As String
    Private mbOverwrite As Boolean
    Private mbFlaggedOn As Boolean

    Public Sub Initialize(ByVal vstrAppPath As String, ByVal vstrLogName As String)
        On Error Resume Next

        mstrPath = My.Computer.FileSystem.CombinePath(vstrAppPath, "Logs")
        ' Creating a folder that already exists is not an error, so repeated Initialize calls are
        ' harmless.
        My.Computer.FileSystem.CreateDirectory(mstrPath)
        mstrPath = My.Computer.FileSystem.CombinePath(mstrPath, vstrLogName)
        My.Computer.FileSystem.CreateDirectory(mstrPath)
    End Sub

    Property FlaggedOn() As Boolean
        Get
            Return mbFlaggedOn
        End Get
        Set(ByVal Value As Boolean)
            mbFlaggedOn = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; Entry and LogException always append regardless of this value.
    ''' </summary>
    Property Overwrite() As Boolean
        Get
            Return mbOverwrite
        End Get
        Set(ByVal Value As Boolean)
            mbOverwrite = Value
        End Set
    End Property

    Property FileName() As String
        Get
            ' Returns just the file name, without the folder.
            Return My.Computer.FileSystem.GetName(mstrFileName)
        End Get
        Set(ByVal Value As String)
            If mstrPath <> Nothing Then
                ' "TIMESTAMP" in any case yields a name built from the current date and time to
                ' the second, so each run can get its own file.
                If UCase(Value) = "TIMESTAMP" Then
                    mstrFileName = My.Computer.FileSystem.CombinePath _
                             (mstrPath, VB6.Format(Now, "yyyymmddhhmmss")) & ".Log"
                Else
                    mstrFileName = My.Computer.FileSystem.CombinePath(mstrPath, Value) & ".Log"
                End If
            Else
                mstrFileName = Value
            End If
        End Set
    End Property

    Sub Entry(ByVal vstrEntry As String)
        If mbFlaggedOn Then
            On Error Resume Next

            ' Write the line 
            Dim appFile As IO.TextWriter
            appFile = My.Computer.FileSystem.OpenTextFileWriter(mstrFileName, True)
            ' The time prefix is followed by two spaces before the entry text.
            appFile.Write(VB6.Format(Now, "yyyy-MM-dd HH:mm:ss  "))
            appFile.WriteLine(vstrEntry)
            appFile.Close()
        End If
    End Sub


    'Log Exceptions
    Sub LogException(ByVal objEx As System.Exception)
        On Error Resume Next

        Dim appFile As IO.TextWriter
        appFile = My.Computer.FileSystem.OpenTextFileWriter(mstrFileName, True)
        appFile.Write(VB6.Format(Now, "yyyy-MM-dd HH:mm:ss  "))
        appFile.WriteLine(objEx.ToString())
        appFile.Close()
    End Sub

    'Format a Byte Array
    Function FormatByteArray(ByVal arrayByte() As Byte) As String
        Dim rtnStr As String = Nothing
        For lp As Integer = 0 To arrayByte.Length - 1
            rtnStr = rtnStr & " " & arrayByte(lp).ToString
        Next
        Return rtnStr
    End Function
End Class
