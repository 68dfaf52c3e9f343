' Holds one logger's identifying and connection details: type, serial number, serial ID,
' description, active flag and COM port. Compare decides whether two descriptions name the same
' logger, going by serial number and type only.
Option Strict Off
Option Explicit On

Public Class cLoggerDescription
	Private m_LoggerType As modMain.LoggerType
	Private m_SerialNumber As String
    Private m_Description As String
    Private m_ActiveFlag As Boolean
    Private m_COMPortNumber As Integer
    Private m_SerialID As String

	Public Property LoggerType() As Integer
		Get
			LoggerType = m_LoggerType
		End Get
		Set(ByVal VNewValue As Integer)
			' Values not defined in modMain.LoggerType are dropped silently and the previous type
			' is kept. Option Strict Off lets the Integer be stored in the enum field without a
			' cast.
			If System.Enum.IsDefined(GetType(modMain.LoggerType), VNewValue) Then
				m_LoggerType = VNewValue
			End If
		End Set
	End Property

	Public Property SerialNumber() As String
		Get
			SerialNumber = m_SerialNumber
		End Get
		Set(ByVal VNewValue As String)
			m_SerialNumber = VNewValue
		End Set
    End Property

    Public Property SerialID() As String
        Get
            Return m_SerialID
        End Get
        Set(ByVal value As String)
            m_SerialID = value
        End Set
    End Property

    Public Property Description() As String
		Get
			Description = m_Description
		End Get
		Set(ByVal VNewValue As String)
			m_Description = VNewValue
		End Set
    End Property

    Public Property ActiveFlag() As Boolean
        Get
            Return m_ActiveFlag
        End Get
        Set(ByVal Value As Boolean)
            m_ActiveFlag = Value
        End Set
    End Property

    Public Property COMPortNumber() As Integer
        Get
            Return m_COMPortNumber
        End Get
        Set(ByVal Value As Integer)
            m_COMPortNumber = Value
        End Set
    End Property

    Public Function Compare(ByVal oLogger As cLoggerDescription) As Boolean
        ' Description, SerialID, COMPortNumber and ActiveFlag play no part in the match, and a
        ' Nothing oLogger throws. VB string equality treats a Nothing serial and an empty one as
        ' equal.
        If oLogger.SerialNumber = m_SerialNumber And oLogger.LoggerType = m_LoggerType Then
            Compare = True
        Else
            Compare = False
        End If
    End Function

End Class
