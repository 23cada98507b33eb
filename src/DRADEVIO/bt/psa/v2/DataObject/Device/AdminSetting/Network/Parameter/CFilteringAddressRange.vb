Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter
    ''' <summary>
    ''' One numbered address range, from StartAddress to EndAddress.
    ''' </summary>
    Public Class CFilteringAddressRange
        Public Property Index() As String = ""
        Public Property StartAddress() As String = ""
        Public Property EndAddress() As String = ""

        Public Function Copy() As CFilteringAddressRange
            Return CType(MemberwiseClone(), CFilteringAddressRange)
        End Function
    End Class
End Namespace
