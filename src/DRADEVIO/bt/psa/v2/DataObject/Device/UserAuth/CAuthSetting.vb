Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
    ''' <summary>
    ''' How a device authenticates users and tracks accounts.
    ''' </summary>
    Public Class CAuthSetting
        <Flags()> _
        Public Enum ESimpleAuthenticateMode
            Off = 0
            UserAuth = 1
            AccountTrack = 2
            UserAuthAndAccountTrack = 3
        End Enum

        Public Property AuthMode() As New CAuthMode
        Public Property TrackMode() As New CTrackMode

        ''' <summary>
        ''' Tells only whether user authentication is on and whether account track is on. A type
        ''' of "" or "Off" is off, so settings with other types but the same two answers have the
        ''' same mode.
        ''' </summary>
        Public ReadOnly Property SimpleAuthenticateMode() As ESimpleAuthenticateMode
            Get
                Dim mode As ESimpleAuthenticateMode = ESimpleAuthenticateMode.Off
                If IsOn(AuthMode.AuthType) Then mode = mode Or ESimpleAuthenticateMode.UserAuth
                If IsOn(TrackMode.TrackType) Then mode = mode Or ESimpleAuthenticateMode.AccountTrack
                Return mode
            End Get
        End Property

        Private Shared Function IsOn(ByVal type As String) As Boolean
            Return Not (String.IsNullOrEmpty(type) OrElse type = "Off")
        End Function

        Public Function Copy() As CAuthSetting
            Dim c As CAuthSetting = CType(MemberwiseClone(), CAuthSetting)
            c.AuthMode = AuthMode.Copy()
            c.TrackMode = TrackMode.Copy()
            Return c
        End Function
    End Class
End Namespace
