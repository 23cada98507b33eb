Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' A count limit, stored as text, and whether it is switched on, as Boolean text.
    ''' </summary>
    Public Class CLimit
        Public Property Limit() As String = ""
        Public Property LimitOn() As String = ""

        Public Function Copy() As CLimit
            Return CType(MemberwiseClone(), CLimit)
        End Function
    End Class

    ''' <summary>
    ''' A print limit and whether printing is allowed at all.
    ''' </summary>
    Public Class CPrintLimit
        Inherits CLimit

        Public Property Print() As String = ""

        Public Shadows Function Copy() As CPrintLimit
            Return CType(MemberwiseClone(), CPrintLimit)
        End Function
    End Class
End Namespace
