Imports System.Xml.Serialization
Imports DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.Parameter

Namespace DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth
    ''' <summary>
    ''' One V50 authenticated user, with the V50 function limits.
    ''' </summary>
    <XmlType(Namespace:="DataObjectV50.Device.UserAuth")> _
    Public Class CUserInfo
        ''' <summary>
        ''' Holds the V50 CAuthUserSetting, whose FunctionLimit carries the V50 flags.
        ''' </summary>
        Public Property AuthUserSetting() As New CAuthUserSetting

        Public Function Copy() As CUserInfo
            ' Shallow clone first, then a fresh setting copy, so the two users never share one
            ' AuthUserSetting.
            Dim c As CUserInfo = CType(MemberwiseClone(), CUserInfo)
            c.AuthUserSetting = AuthUserSetting.Copy()
            Return c
        End Function
    End Class
End Namespace
