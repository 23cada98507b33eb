Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement

Namespace DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
    ''' <summary>
    ''' The part of a device record that a backup keeps (CDeviceManagementInfo.ToBackupDeviceManagementInfo).
    ''' </summary>
    Public Class CBackupDeviceManagementInfo
        ''' <summary>
        ''' Defaults to -1, outside the keys from 0 upward that the tests see Add give out.
        ''' </summary>
        Public Property KeyIndex() As Integer = -1
        Public Property ModelName() As String = ""
        Public Property HostAddress() As String = ""
        Public Property GroupName() As String = ""
        Public Property RegisterName() As String = ""
        Public Property MacAddress() As String = ""
        ''' <summary>
        ''' Visible by default; the tests expect CreateInstance with True to leave out records that
        ''' have this set to False.
        ''' </summary>
        Public Property ShowOnList() As Boolean = True
        Public Property SysObjectId() As String = ""
        Public Property SysName() As String = ""
        Public Property FWVersion() As String = ""
        ''' <summary>
        ''' There are two selection flags, and each is counted on its own by SelectecCount1 and
        ''' SelectecCount2 in the tests.
        ''' </summary>
        Public Property IsSelected1() As Boolean
        Public Property IsSelected2() As Boolean
        Public Property Status() As Integer
        ''' <summary>
        ''' The nested lists and info objects are created along with each record, so a new backup
        ''' never holds Nothing for them.
        ''' </summary>
        Public Property LoadConfigList() As New CLoadConfigCollection
        Public Property AccessLimitOn() As Boolean
        Public Property AccessPermissionList() As New CAccessPermissionCollection
        Public Property IsLocalFileManagement() As Boolean
        Public Property LocalFileName() As String = ""
        Public Property AdminInfo() As New CAdminInfo
        Public Property OpenApiInfo() As New COpenApiInfo
        Public Property MarketArea() As String = ""
    End Class
End Namespace
