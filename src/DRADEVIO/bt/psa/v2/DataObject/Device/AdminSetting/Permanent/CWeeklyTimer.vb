Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent
    ''' <summary>
    ''' A device's weekly timer: whether it is on, what may print while it is off, and the
    ''' setting of each day. Flags are Boolean text.
    ''' </summary>
    Public Class CWeeklyTimer
        Public Property Enable() As String = ""
        Public Property Permission() As New CWeeklyTimerPermission
        Public Property WeeklyTimerSettingList() As New List(Of CWeeklyTimerSetting)

        Public Function Copy() As CWeeklyTimer
            Dim c As CWeeklyTimer = CType(MemberwiseClone(), CWeeklyTimer)
            c.Permission = Permission.Copy()
            c.WeeklyTimerSettingList = New List(Of CWeeklyTimerSetting)
            For Each setting As CWeeklyTimerSetting In WeeklyTimerSettingList
                c.WeeklyTimerSettingList.Add(setting.Copy())
            Next
            Return c
        End Function
    End Class
End Namespace
