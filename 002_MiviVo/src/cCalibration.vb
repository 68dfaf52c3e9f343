' Converts raw logger counts to current using up to eight calibration points of current (scaled by
' 33.3333) against count. Points are stored with SetPoint, and SortPoints must then run before
' Calibrate, because only SortPoints computes the multipliers that Calibrate reads. WriteToFile
' writes the points as ASCII text and ignores any write error.
Option Strict On
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports GarviFen

Public Class cCalibration

    'Reading vs. current
    'Currently set at, one value for <2000 counts and one value for >2000 counts

    'value represents the current in milliAmps times 33.3333
    Private marrCurrent(7) As Long

    Private marrCount(7) As Long
    Private marrMultiplier(7) As Double
    Private mbyteLoggerVersion As Byte

    Public Sub New()
        Dim nIndex As Short
        For nIndex = 0 To 7
            marrCurrent(nIndex) = 0
            marrCount(nIndex) = 0
            marrMultiplier(nIndex) = 0
        Next nIndex

        mnPoints = 0


    End Sub


    Public Sub SetPoint(ByVal nPoint As Integer, ByVal nCurrent As Long, ByVal nCount As Long)
        If nPoint > -1 And nPoint < 8 Then
            marrCurrent(nPoint) = nCurrent
            marrCount(nPoint) = nCount
            ' mnPoints counts calls with a positive current, not distinct indices, and Calibrate
            ' only uses the multipliers when this is exactly 1 or 2.
            If marrCurrent(nPoint) > 0 Then mnPoints += 1S
        End If

    End Sub

    Public Sub SortPoints()
        ' Each array is sorted on its own into descending order, so points are paired by rank
        ' rather than by the index given to SetPoint, and zero entries move to the end.
        Array.Sort(marrCurrent)
        Array.Sort(marrCount)
        Array.Reverse(marrCurrent)
        Array.Reverse(marrCount)

        'Calculate the mulitplier
        Dim I As Short
        For I = 0 To 7
            If marrCount(I) > 0 Then
                ' Example: a current of 3333 and a count of 1000 give 3333 / 33.33333 / 1000 ≈ 0.1
                ' per count.
                marrMultiplier(I) = marrCurrent(I) / 33.33333 / marrCount(I)
            Else
                marrMultiplier(I) = 0
            End If
        Next I

    End Sub

    Private mnPoints As Short
    Public Sub WriteToFile(ByVal strFile As String)
        Dim asciiEncoding As New System.Text.ASCIIEncoding
        Try
            Using sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False, asciiEncoding)
            sw.WriteLine("Logger Version: " & LoggerVersion.ToString)
            Dim I As Short
            For I = 0 To 7
                sw.WriteLine(I.ToString & " - Current (x 33.3333) : " & Format(marrCurrent(I), "0") & " Count: " & Format(marrCount(I), "0"))
            Next I
            sw.Flush()
            sw.Close()
            End Using
        Catch ex As Exception

        End Try


    End Sub

    Public Function Calibrate(ByVal dblCount As Double) As Double
        If mnPoints = 1 Then
            Return marrMultiplier(0) * dblCount
        ElseIf mnPoints = 2 Then
            ' With two points on logger version 17 or later, counts above 2000 use the
            ' larger-count point and all other counts use the smaller one, but only when the two
            ' stored counts lie on either side of 2000.
            If Me.LoggerVersion >= 17 Then
                If marrCount(0) > 2000 And marrCount(1) <= 2000 Then
                    If dblCount > 2000 Then
                        Return marrMultiplier(0) * dblCount
                    Else
                        Return marrMultiplier(1) * dblCount
                    End If
                Else
                    ' Otherwise the fixed scale applies, so a count of 33333 gives about 1000.
                    Return dblCount / 33.3333333333
                End If
            Else
                Return dblCount / 33.3333333333
            End If
        Else
            Return dblCount / 33.3333333333
        End If
    End Function
    Public Property LoggerVersion() As Byte
        Get
            Return mbyteLoggerVersion
        End Get
        Set(ByVal value As Byte)
            mbyteLoggerVersion = value
        End Set
    End Property
End Class
