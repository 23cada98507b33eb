Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.Parameter
    ''' <summary>
    ''' The V2 track settings and the V50 function limits.
    ''' </summary>
    <XmlType(Namespace:="DataObjectV50.Device.UserAuth")> _
    Public Class CTrackSetting
        Inherits DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting

        ''' <summary>
        ''' Adds the V50 function limits next to the inherited V2 track fields.
        ''' </summary>
        Public Property FunctionLimit() As New CFunctionLimit

        Public Shadows Function Copy() As CTrackSetting
            ' MyBase.Copy clones this object with MemberwiseClone, so the result is already a V50
            ' CTrackSetting with copied print limits; only FunctionLimit still needs its own copy.
            Dim c As CTrackSetting = CType(MyBase.Copy(), CTrackSetting)
            c.FunctionLimit = FunctionLimit.Copy()
            Return c
        End Function
    End Class
End Namespace
