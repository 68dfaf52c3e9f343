' Represents a tariff: a name, supplier, ID, utility type and a collection of time-banded items.
' GetCost is called once per time step and adds cost and consumption into every item that applies,
' so totals build up across calls until ResetCosts and ResetConsumptions clear them. Clone copies
' the header fields and the items, but the items come back with zero totals. SaveTariff writes the
' object as XML to a file named after the tariff.
Imports System.Xml
Imports System.Xml.Serialization


Public Class cTariff
    Private mbDirtyFlag As Boolean
    ' Pattern this class uses is similar to the one used on Budget MasterLayout: 1 item contains a sub collection
    Dim mobjTariffItems As New cTariffItems()
    'String members supported
    Private mstrTariffName As String
    Private mstrSupplier As String
    Private mnID As Long

    Private m_Utility As String

    Public Sub New()


    End Sub
    Public Overrides Function ToString() As String
        Return Me.mstrTariffName
    End Function

    Public Property Utility() As String
        Get
            ' VB treats Nothing and "" as equal here, so an unset or empty utility reads as
            ' "Electricity".
            If Me.m_Utility = Nothing Then
                Return "Electricity"
            End If
            Return Me.m_Utility
        End Get
        Set(ByVal value As String)
            Me.m_Utility = value
        End Set
    End Property
    Public Function Clone() As cTariff
        Dim oTariff As New cTariff

        With oTariff
            .ID = Me.mnID
            .Name = Me.mstrTariffName
            .Supplier = Me.mstrSupplier
            ' The copied items have Consumption and Cost reset to zero; the dirty flag is not
            ' copied and starts as False.
            .TariffItems = mobjTariffItems.Clone
            ' Copies the raw field, so an unset utility stays unset in the clone and still reads
            ' as "Electricity".
            .Utility = Me.m_Utility
        End With

        Return oTariff
    End Function
    Public Property ID() As Long

        Get
            Return mnID
        End Get
        Set(ByVal Value As Long)
            mnID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return mstrTariffName
        End Get
        Set(ByVal Value As String)
            mstrTariffName = Value
        End Set
    End Property
    Public Function GetDirtyFlag() As Boolean
        Return mbDirtyFlag
    End Function
    Public Sub SetDirtyFlag(ByVal Value As Boolean)
        mbDirtyFlag = Value
    End Sub
    Public Property Supplier() As String
        Get
            Return mstrSupplier
        End Get
        Set(ByVal Value As String)
            mstrSupplier = Value
        End Set
    End Property

    Public Property TariffItems() As cTariffItems
        Get
            Return mobjTariffItems
        End Get
        Set(ByVal Value As cTariffItems)
            mobjTariffItems = Value
        End Set
    End Property

    Public Sub ResetConsumptions()
        For Each oItem As cTariffItem In Me.mobjTariffItems
            oItem.Consumption = 0.0
        Next
    End Sub
    Public Sub ResetCosts()
        For Each oItem As cTariffItem In Me.mobjTariffItems
            oItem.Cost = 0.0
        Next
    End Sub

    Public Function GetCost(ByVal datCounter As Date, _
                           ByVal dblQuantity As Double, _
                           ByVal dblEnergy As Double, _
                           ByRef nItemIndex As Short) As Double

        GetCost = 0.0
        nItemIndex = 0


        'check what line item applies
        For Each oItem As cTariffItem In mobjTariffItems
            If oItem.Applies(datCounter) Then
                ' A kWh item charges the energy; any other unit charges the quantity. Example:
                ' rate 0.25 per kWh with energy 5 adds 1.25 to the result and to Cost, and 5 to
                ' Consumption.
                If oItem.CostPer = "kWh" Then
                    GetCost += dblEnergy * oItem.CostRate
                    oItem.Cost = oItem.Cost + dblEnergy * oItem.CostRate
                    oItem.Consumption = oItem.Consumption + dblEnergy
                Else
                    GetCost += dblQuantity * oItem.CostRate
                    oItem.Cost = oItem.Cost + dblQuantity * oItem.CostRate
                    oItem.Consumption = oItem.Consumption + dblQuantity
                End If
                nItemIndex = CShort(oItem.Number)

            End If
        Next


    End Function

    Public Sub SaveTariff(ByVal strFilePath As String)
        Dim strFileName As String

        ' The folder path is joined directly to the name, so it must already end with a separator.
        strFileName = strFilePath & Me.mstrTariffName & ".xml"

        If My.Computer.FileSystem.FileExists(strFileName) Then
            ' An existing file with the same name is sent to the Recycle Bin before the new one is
            ' written.
            FileIO.FileSystem.DeleteFile(strFileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        End If

        ' The dirty flag is kept in a private field and reached through methods, so it is not
        ' written to the XML.
        Dim x As New XmlSerializer(GetType(cTariff))
        Dim writer As XmlWriter = New XmlTextWriter(strFileName, System.Text.Encoding.UTF8)
        x.Serialize(writer, Me)
        writer.Close()


    End Sub

End Class
