Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' The user authentication type; "" or "Off" means none.
    ''' </summary>
    Public Class CAuthMode
        Public Property AuthType() As String = ""

        Public Function Copy() As CAuthMode
            Return CType(MemberwiseClone(), CAuthMode)
        End Function
    End Class
End Namespace
