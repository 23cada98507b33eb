Imports System.Xml.Serialization
Imports DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.Parameter

Namespace DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth
    ''' <summary>
    ''' One V50 account track, which adds function limits to the V2 track.
    ''' </summary>
    <XmlType(Namespace:="DataObjectV50.Device.UserAuth")> _
    Public Class CTrackInfo
        Public Property TrackSetting() As New CTrackSetting

        Public Function Copy() As CTrackInfo
            Dim c As CTrackInfo = CType(MemberwiseClone(), CTrackInfo)
            c.TrackSetting = TrackSetting.Copy()
            Return c
        End Function
    End Class
End Namespace
