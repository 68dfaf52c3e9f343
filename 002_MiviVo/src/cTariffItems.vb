' Holds the tariff items in an ArrayList and exposes the count, zero-based indexed reads,
' enumeration and Add, so cTariff can loop over them with For Each. Clone builds a new collection
' from cTariffItem.Clone of each item, so the copies share no objects with the source and start
' with zero totals.
Option Explicit On 

Public Class cTariffItems
    Implements ICollection

    Private mobjItems As ArrayList
    Private mPos As Integer = -1
    Public Function Clone() As cTariffItems
        Dim oNewItems As New cTariffItems,
            oNewItem As cTariffItem

        For Each oItem As cTariffItem In Me

            oNewItem = oItem.Clone
            oNewItems.Add(oNewItem)
        Next

        Return oNewItems
    End Function
    ''' <summary>
    ''' Reads only; an index outside 0 to Count - 1 throws from the ArrayList.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As cTariffItem
        Get
            Return CType(mobjItems(index), cTariffItem)
        End Get
    End Property

    ' Required by ICollection, even though serialisation is not used.
    ' Just used a mapping to the ArrayList.
    Public Sub CopyTo(ByVal a As Array, ByVal index As Integer) _
    Implements System.Collections.ICollection.CopyTo

        mobjItems.CopyTo(a, index)
    End Sub
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return mobjItems.Count
        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            ' Returns the collection itself as its lock object.
            Return Me
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Uses the ArrayList's enumerator, so adding items during a For Each throws.
        Return mobjItems.GetEnumerator
    End Function
    Public Function Add(ByVal newItem As cTariffItem) As Integer
        mobjItems.Add(newItem)
        ' Returns the new count, which is one more than the index of the added item; the first Add
        ' returns 1.
        Return mobjItems.Count
    End Function


    Public Sub New()
        ' use ArrayList for underlying item holding
        mobjItems = New ArrayList

    End Sub

End Class
