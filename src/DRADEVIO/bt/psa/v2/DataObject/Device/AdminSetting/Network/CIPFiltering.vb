Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network
    ''' <summary>
    ''' IP address filtering: the address ranges a device admits and those it rejects.
    ''' </summary>
    Public Class CIPFiltering
        Public Property Admission() As New CFilteringSetting
        Public Property Rejection() As New CFilteringSetting

        Public Function Copy() As CIPFiltering
            Dim c As CIPFiltering = CType(MemberwiseClone(), CIPFiltering)
            c.Admission = Admission.Copy()
            c.Rejection = Rejection.Copy()
            Return c
        End Function
    End Class
End Namespace
