''' <summary>
''' Pairs display text with an integer ID for list boxes.
''' </summary>
Public Class cListItem
    ' use this class when you want to add data items to listitems
    ' it is used by several forms wanting to display data items in
    ' listboxes.
    ' whenever something is selected from a list, a check is made to ensure
    ' something is actually selected
    ' then the selectedItemData is got to get the actual object referred to.
    ' CAREFUL - at the moment this class is only holding int type data, hence the strings
    ' for itemdata  (an 'Object' type would be a step forward - store the lot!!!)
    Private sName As String
    Private iID As Integer

    Public Sub New()
        sName = ""
        iID = 0
    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As Integer)
        sName = Name
        iID = ID
    End Sub

    Public Property Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property ItemData() As Integer
        Get
            Return iID
        End Get
        Set(ByVal Value As Integer)
            iID = Value
        End Set
    End Property
    ''' <summary>
    ''' List boxes show the result of ToString, so the item appears as its Name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (sName)
    End Function
End Class
