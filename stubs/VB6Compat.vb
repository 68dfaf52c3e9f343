' Stand-in for Microsoft.VisualBasic.Compatibility (Microsoft.VisualBasic.Compatibility.VB6), of
' which cAppLog.vb uses VB6.Format(Date, String). Written from that caller only.
'
' Format hands on to Microsoft.VisualBasic.Strings.Format. For a date, the VB6 format string is
' first turned into the .NET one, because the letters differ: in VB6 "m"/"mm" is the month, or the
' minute right after an hour or right before a second ("yyyymmddhhmmss": month, then minute),
' "h"/"hh" is the 24-hour clock unless AM/PM is asked for, and "n"/"nn" is the minute.

Imports System.Text

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Public Function Format(ByVal Expression As Object, ByVal Style As String) As String
            If TypeOf Expression Is Date Then
                Return Strings.Format(Expression, DateStyle(Style))
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ' The .NET custom date format for a VB6 date format.
        Private Function DateStyle(ByVal style As String) As String
            Dim tokens As New List(Of String)
            Dim i As Integer = 0
            Dim b12Hour As Boolean = style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0

            ' Split into runs of one date letter (d, m, y, h, n, s), AM/PM, and single other
            ' characters, quoted text and \-escaped characters.
            Do While i < style.Length
                Dim ch As Char = style(i)
                Dim lower As Char = Char.ToLowerInvariant(ch)
                If "dmyhns".IndexOf(lower) >= 0 Then
                    Dim j As Integer = i
                    Do While j < style.Length AndAlso Char.ToLowerInvariant(style(j)) = lower
                        j += 1
                    Loop
                    tokens.Add(style.Substring(i, j - i).ToLowerInvariant())
                    i = j
                ElseIf String.Compare(style, i, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                    tokens.Add("AM/PM")
                    i += 5
                ElseIf ch = """"c Then
                    Dim j As Integer = style.IndexOf(""""c, i + 1)
                    If j < 0 Then j = style.Length
                    tokens.Add("'" & style.Substring(i + 1, j - i - 1).Replace("'", "\'") & "'")
                    i = j + 1
                ElseIf ch = "\"c AndAlso i + 1 < style.Length Then
                    tokens.Add("\" & style(i + 1))
                    i += 2
                Else
                    tokens.Add(ch.ToString())
                    i += 1
                End If
            Loop

            Dim sb As New StringBuilder()
            For k As Integer = 0 To tokens.Count - 1
                Dim token As String = tokens(k)
                Select Case token(0)
                    Case "d"c, "y"c, "s"c
                        sb.Append(token)
                    Case "m"c
                        If token.Length <= 2 AndAlso (NearDatePart(tokens, k, -1) = "h"c OrElse NearDatePart(tokens, k, 1) = "s"c) Then
                            sb.Append(token)
                        Else
                            sb.Append(token.ToUpperInvariant())
                        End If
                    Case "n"c
                        sb.Append(New String("m"c, Math.Min(token.Length, 2)))
                    Case "h"c
                        sb.Append(If(b12Hour, token, token.ToUpperInvariant()))
                    Case Else
                        If token = "AM/PM" Then
                            sb.Append("tt")
                        ElseIf token.Length = 1 AndAlso Char.IsLetter(token(0)) Then
                            sb.Append("\").Append(token)
                        Else
                            sb.Append(token)
                        End If
                End Select
            Next

            ' A lone letter would be read as a standard .NET format.
            If sb.Length = 1 Then
                sb.Insert(0, "%")
            End If
            Return sb.ToString()
        End Function

        ' The letter of the nearest date part before (direction -1) or after (direction 1) token k.
        Private Function NearDatePart(ByVal tokens As List(Of String), ByVal k As Integer, ByVal direction As Integer) As Char
            Dim j As Integer = k + direction
            Do While j >= 0 AndAlso j < tokens.Count
                If "dmyhns".IndexOf(tokens(j)(0)) >= 0 Then
                    Return tokens(j)(0)
                End If
                j += direction
            Loop
            Return ControlChars.NullChar
        End Function

    End Module

End Namespace
