Option Strict Off
Option Explicit On

Partial Friend Class cProData

    ''' <summary>
    ''' The default indexer by name: the PF of a row of the current table, as PowerFactor gives
    ''' it. The chart manager plots it through PFPlotTransform.
    ''' </summary>
    Public ReadOnly Property Item(ByVal nIndex As Integer) As Single
        Get
            Item = PowerFactor(nIndex)
        End Get
    End Property

End Class
