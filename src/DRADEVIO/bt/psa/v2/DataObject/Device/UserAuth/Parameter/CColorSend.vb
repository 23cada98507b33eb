Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' Whether colour sending is allowed, as Boolean text.
    ''' </summary>
    Public Class CColorSend
        Public Property Send() As String = ""

        Public Function Copy() As CColorSend
            Return CType(MemberwiseClone(), CColorSend)
        End Function
    End Class
End Namespace
