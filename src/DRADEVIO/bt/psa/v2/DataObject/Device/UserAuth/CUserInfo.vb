Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
    ''' <summary>
    ''' One authenticated user: its identity, its limits and the functions it may use.
    ''' </summary>
    Public Class CUserInfo
        Public Property AuthUserSetting() As New CAuthUserSetting

        Public Function Copy() As CUserInfo
            Dim c As CUserInfo = CType(MemberwiseClone(), CUserInfo)
            c.AuthUserSetting = AuthUserSetting.Copy()
            Return c
        End Function
    End Class
End Namespace
