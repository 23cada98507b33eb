Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter
    ''' <summary>
    ''' One side of an IP filter: its list of address ranges.
    ''' </summary>
    Public Class CFilteringSetting
        Public Property AddressRangeList() As New List(Of CFilteringAddressRange)

        Public Function Copy() As CFilteringSetting
            Dim c As New CFilteringSetting
            For Each range As CFilteringAddressRange In AddressRangeList
                c.AddressRangeList.Add(range.Copy())
            Next
            Return c
        End Function
    End Class
End Namespace
