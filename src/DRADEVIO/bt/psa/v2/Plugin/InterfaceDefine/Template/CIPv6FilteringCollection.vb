Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template
    ''' <summary>
    ''' Ordered list of IPv6 filtering templates. It offers the same list operations as
    ''' CIPFilteringCollection.
    ''' </summary>
    Public Class CIPv6FilteringCollection
        Inherits CollectionBase

        ''' <summary>
        ''' The getter casts the stored object, so an entry of another type throws
        ''' InvalidCastException when read.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As CIPv6FilteringTemplate
            Get
                Return CType(List(index), CIPv6FilteringTemplate)
            End Get
            Set(ByVal value As CIPv6FilteringTemplate)
                ' Writes go through List, which runs CollectionBase's validation, so assigning
                ' Nothing throws ArgumentNullException. An index outside 0 to Count-1 throws
                ' ArgumentOutOfRangeException.
                List(index) = value
            End Set
        End Property
        Public Function Add(ByVal value As CIPv6FilteringTemplate) As Integer
            ' Returns the zero-based position of the new entry, which is the old Count.
            Return List.Add(value)
        End Function
        Public Function IndexOf(ByVal value As CIPv6FilteringTemplate) As Integer
            Return List.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CIPv6FilteringTemplate)
            ' Index may equal Count to append. Entries at and after index shift up by one.
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CIPv6FilteringTemplate)
            ' Removes only the first match, found with the template's Equals(Object). A template
            ' not in the list makes CollectionBase throw ArgumentException.
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CIPv6FilteringTemplate) As Boolean
            Return List.Contains(value)
        End Function

        Public Function Copy() As CIPv6FilteringCollection
            Dim objInfo As New CIPv6FilteringCollection()
            For index As Integer = 0 To Count - 1
                ' Adds each entry's Copy result, not the stored reference, in the same order.
                objInfo.Add(Item(index).Copy())
            Next
            Return objInfo
        End Function
        Public Overloads Function Equals(ByVal objInfo As CIPv6FilteringCollection) As Boolean

            ' Nothing returns False instead of throwing. A count mismatch returns False before any
            ' entry is compared, and two empty collections are equal.
            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function
    End Class

End Namespace
