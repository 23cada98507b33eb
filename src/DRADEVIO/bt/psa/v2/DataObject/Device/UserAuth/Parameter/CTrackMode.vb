Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' The account track type; "" or "Off" means none.
    ''' </summary>
    Public Class CTrackMode
        Public Property TrackType() As String = ""

        Public Function Copy() As CTrackMode
            Return CType(MemberwiseClone(), CTrackMode)
        End Function
    End Class
End Namespace
