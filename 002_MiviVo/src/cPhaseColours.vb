''' <summary>
''' Holds colour and line-width settings tied to phases. GetColour maps phase 1, 2 or 3 to a fixed
''' RGB colour from one of two schemes chosen by ColourScheme, which starts at 0. Any other phase or
''' scheme reaches the end of the function without a Return and yields a default Color value.
''' VoltageColour, PowerFactorColour and LineThickness, which starts at 1, are only stored and
''' returned here and play no part in GetColour. Switching ColourScheme between 0 and 1 changes all
''' three phase colours at once.
''' </summary>
Public Class cPhaseColours

    Private mnLineThickness As Integer
    Private mnScheme As Integer
    Private moVoltageColour As System.Drawing.Color
    Private moPowerFactorColour As System.Drawing.Color

    Public Sub New()
        mnScheme = 0
        mnLineThickness = 1
    End Sub

    Public Property LineThickness() As Integer
        Get
            Return mnLineThickness
        End Get
        Set(ByVal value As Integer)
            mnLineThickness = value
        End Set
    End Property

    Public Property VoltageColour() As System.Drawing.Color
        Get
            Return moVoltageColour
        End Get
        Set(ByVal value As System.Drawing.Color)
            moVoltageColour = value
        End Set
    End Property

    Public Property PowerFactorColour() As System.Drawing.Color
        Get
            Return moPowerFactorColour
        End Get
        Set(ByVal value As System.Drawing.Color)
            moPowerFactorColour = value
        End Set
    End Property

    Public Property ColourScheme() As Integer
        Get
            Return mnScheme
        End Get
        Set(ByVal value As Integer)
            mnScheme = value
        End Set
    End Property

    Public Function GetColour(ByVal Phase As Integer) As System.Drawing.Color

        Select Case mnScheme
            Case 0
                'Original colour scheme
                Select Case Phase
                    Case 1
                        Return System.Drawing.Color.FromArgb(155, 51, 0)
                    Case 2
                        Return System.Drawing.Color.FromArgb(0, 0, 0)
                    Case 3
                        Return System.Drawing.Color.FromArgb(128, 128, 128)
                End Select

            Case 1
                'Alternative colour scheme
                Select Case Phase
                    Case 1
                        Return System.Drawing.Color.FromArgb(253, 0, 4)
                    Case 2
                        Return System.Drawing.Color.FromArgb(254, 254, 5)
                    Case 3
                        Return System.Drawing.Color.FromArgb(51, 102, 255)
                End Select

        End Select

    End Function

End Class
