' Declares an empty class with no members.
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    Public Class CSampleDeviceManagementList

    End Class
End Namespace
