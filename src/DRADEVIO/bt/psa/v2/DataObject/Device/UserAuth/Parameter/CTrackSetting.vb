Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' The settings of one account track.
    ''' The V50 class of this name inherits it, so it has an XML namespace of its own.
    ''' </summary>
    <XmlType(Namespace:="DataObject.Device.UserAuth")> _
    Public Class CTrackSetting
        Public Property TrackID() As String = ""
        Public Property TrackName() As String = ""
        Public Property TrackInfo() As String = ""
        Public Property TrackPassword() As String = ""
        Public Property BwPrint() As New CPrintLimit
        Public Property ColorPrint() As New CPrintLimit
        Public Property TotalPrint() As New CLimit
        Public Property ColorSend() As New CColorSend

        Public Function Copy() As CTrackSetting
            Dim c As CTrackSetting = CType(MemberwiseClone(), CTrackSetting)
            c.BwPrint = BwPrint.Copy()
            c.ColorPrint = ColorPrint.Copy()
            c.TotalPrint = TotalPrint.Copy()
            c.ColorSend = ColorSend.Copy()
            Return c
        End Function
    End Class
End Namespace
