' Simulated logger (stand-in for the SPC Mini, SPC Pulse, SPC Pro and RENLABEX units): the base of
' the units that LoggerSim plays on a pseudo-terminal. Program hands each unit the bytes that arrive
' and sends back what it answers; it calls Tick about every 50 ms so a logging unit fills its memory.
Public MustInherit Class SimUnit

    ' The unit's serial number (the FTDI serial that the USB scan lists).
    Public Property Serial As String

    ' The FTDI description that frmUSB maps to the unit's kind.
    Public MustOverride ReadOnly Property Description As String

    ' Consumes one complete command from the front of received, appends the reply bytes to reply
    ' and returns how many bytes it consumed; 0 while the command is still incomplete.
    Public MustOverride Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer

    ' Called about every 50 ms: a logging unit stores a reading each time its interval has passed.
    Public Overridable Sub Tick(now As Date)
    End Sub

End Class
