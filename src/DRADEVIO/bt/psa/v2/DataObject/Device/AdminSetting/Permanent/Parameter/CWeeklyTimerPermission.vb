Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter
    ''' <summary>
    ''' Whether fax and PC printing are allowed while the weekly timer has the device off.
    ''' </summary>
    Public Class CWeeklyTimerPermission
        Public Property FaxPrint() As String = ""
        Public Property PcPrint() As String = ""

        Public Function Copy() As CWeeklyTimerPermission
            Return CType(MemberwiseClone(), CWeeklyTimerPermission)
        End Function
    End Class
End Namespace
