Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth
    ''' <summary>
    ''' The V50 authentication setting held by CAuthSettingTemplateV50.
    ''' </summary>
    <XmlType(Namespace:="DataObjectV50.Device.UserAuth")> _
    Public Class CAuthSetting
        Public Function Copy() As CAuthSetting
            Return CType(MemberwiseClone(), CAuthSetting)
        End Function
    End Class
End Namespace
