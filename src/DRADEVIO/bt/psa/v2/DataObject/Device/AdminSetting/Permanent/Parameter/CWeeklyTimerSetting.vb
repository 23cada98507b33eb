Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter
    ''' <summary>
    ''' The weekly timer's setting for one day of the week.
    ''' </summary>
    Public Class CWeeklyTimerSetting
        Public Property Week() As String = ""

        Public Function Copy() As CWeeklyTimerSetting
            Return CType(MemberwiseClone(), CWeeklyTimerSetting)
        End Function
    End Class
End Namespace
