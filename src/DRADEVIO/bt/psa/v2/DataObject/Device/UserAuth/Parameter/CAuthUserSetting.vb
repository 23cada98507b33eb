Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' The settings of one authenticated user.
    ''' </summary>
    Public Class CAuthUserSetting
        Public Property UserName() As String = ""
        Public Property Password() As String = ""
        Public Property Address() As String = ""
        Public Property AuthNo() As String = ""
        Public Property TrackID() As String = ""
        Public Property TrackName() As String = ""
        Public Property BwPrint() As New CPrintLimit
        Public Property ColorPrint() As New CPrintLimit
        Public Property TotalPrint() As New CLimit
        Public Property ColorSend() As New CColorSend
        Public Property FunctionLimit() As New CFunctionLimit

        Public Function Copy() As CAuthUserSetting
            ' MemberwiseClone copies the string fields as shared references, which is enough
            ' because strings cannot be changed through either object.
            Dim c As CAuthUserSetting = CType(MemberwiseClone(), CAuthUserSetting)
            ' Each nested limit is replaced by its own copy, so editing one setting's limits
            ' leaves the other's unchanged; BwPrint.Copy is CPrintLimit's own Copy, so Print is
            ' kept too.
            c.BwPrint = BwPrint.Copy()
            c.ColorPrint = ColorPrint.Copy()
            c.TotalPrint = TotalPrint.Copy()
            c.ColorSend = ColorSend.Copy()
            c.FunctionLimit = FunctionLimit.Copy()
            Return c
        End Function
    End Class
End Namespace
