Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
    ''' <summary>
    ''' One account track: its identity and its print and send limits.
    ''' </summary>
    Public Class CTrackInfo
        Public Property TrackSetting() As New CTrackSetting

        Public Function Copy() As CTrackInfo
            Dim c As CTrackInfo = CType(MemberwiseClone(), CTrackInfo)
            c.TrackSetting = TrackSetting.Copy()
            Return c
        End Function
    End Class
End Namespace
