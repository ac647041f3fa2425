''' <summary>
''' Holds a store's ID and name, fixed by the constructor; AddStore builds a Store and appends it to
''' the shared List, one collection seen by every caller.
''' </summary>
Public Class Store
    Private _id As String = ""
    Private _name As String = ""
    Public Shared List As New List(Of Store)
    ReadOnly Property ID() As String
        Get
            Return _id
        End Get
    End Property
    ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Sub New(pStoreID As String, pStoreName As String)
        _id = pStoreID
        _name = pStoreName
    End Sub

    Public Shared Sub AddStore(pStoreID As String, pStoreName As String)
        Dim newStore As New Store(pStoreID, pStoreName)
        List.Add(newStore)
    End Sub

End Class
