Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
Imports EFunction = DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.CEnumDefine.EFunction
Imports EFunctionState = DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.CEnumDefine.EFunctionState
Imports BackupDM = DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement

Public Class FunctionStatusTests

    ''' <summary>
    ''' Builds a device and loads its per-function configuration from the given plug-in with the
    ''' sysoid "sysoid-1". Each test then starts from one load-config entry per EFunction value.
    ''' </summary>
    Private Shared Function LoadedDevice(ByVal plugin As TestPlugin) As CDeviceManagementInfo
        Dim device As CDeviceManagementInfo = CDeviceManagementInfo.CreateInstance()
        device.InitLoadConfig(plugin, "sysoid-1")
        Return device
    End Function

    <Fact>
    Public Sub InitLoadConfig_AsksThePluginForEachFunction()
        Dim plugin As New TestPlugin
        Dim device As CDeviceManagementInfo = LoadedDevice(plugin)

        Assert.Equal("sysoid-1", device.SysObjectId)
        ' The load list has exactly one entry for every EFunction value.
        Assert.Equal([Enum].GetValues(GetType(EFunction)).Length, device.LoadConfigList.Count)
        Assert.Equal(EFunctionState.Enable, device.GetFunctionStatus(EFunction.Address))
        ' Box is NotSupport because TestPlugin.CanOperateFunction refuses it.
        Assert.Equal(EFunctionState.NotSupport, device.GetFunctionStatus(EFunction.Box))
        ' BulkConfigFile and RootCertificateBulkMaintenance follow what
        ' TestPlugin.CanOperateFunctionEx returns, which is true only for BulkConfigFile.
        Assert.Equal(EFunctionState.Enable, device.GetFunctionStatus(EFunction.BulkConfigFile))
        Assert.Equal(EFunctionState.NotSupport, device.GetFunctionStatus(EFunction.RootCertificateBulkMaintenance))
        Assert.All(plugin.AskedSysOids, Sub(oid) Assert.Equal("sysoid-1", oid))
        ' CanOperateFunction is the only override that records sysoids. Two of the functions are
        ' not asked through it, so the recorded count is two below the number of entries.
        Assert.Equal(device.LoadConfigList.Count - 2, plugin.AskedSysOids.Count)
    End Sub

    <Fact>
    Public Sub GetFunctionStatus_AccessLimitForbidsTheCoveredFunctions()
        Dim device As CDeviceManagementInfo = LoadedDevice(New TestPlugin)
        ' After InitAccessControl(False), no entry in the permission list grants permission. The
        ' backup test below shows this for entry 0.
        device.InitAccessControl(False)

        Assert.Equal(EFunctionState.Enable, device.GetFunctionStatus(EFunction.Address))
        ' Permissions only take effect once AccessLimitOn is True; before that, Address still
        ' reported Enable.
        device.AccessLimitOn = True
        Assert.Equal(EFunctionState.NoPermission, device.GetFunctionStatus(EFunction.Address))
        ' An unsupported function reports NotSupport, not NoPermission. BulkCopy stays Enable, so
        ' it is outside what the access limit covers.
        Assert.Equal(EFunctionState.NotSupport, device.GetFunctionStatus(EFunction.Box))
        Assert.Equal(EFunctionState.Enable, device.GetFunctionStatus(EFunction.BulkCopy))
        Assert.False(device.CanOperate(EFunction.Address))
        ' CanLoad also turns false under the limit, so it takes permissions into account, not just
        ' support.
        Assert.False(device.CanLoad())
    End Sub

    <Fact>
    Public Sub GetFunctionStatus_LocalFileDeviceSupportsOnlyItsSevenFunctions()
        Dim device As CDeviceManagementInfo = LoadedDevice(New TestPlugin)
        ' Local-file management replaces the plug-in's answers with a fixed set of functions.
        device.IsLocalFileManagement = True

        Dim supported As New List(Of EFunction)
        ' Values are walked in EFunction declaration order, so the expected array below must be in
        ' that order too.
        For Each func As EFunction In [Enum].GetValues(GetType(EFunction))
            If device.GetFunctionStatus(func) = EFunctionState.Enable Then supported.Add(func)
        Next

        Assert.Equal({EFunction.Administrator, EFunction.Authentication, EFunction.Address, EFunction.BulkCopy,
                      EFunction.AddressBulkMaintenance, EFunction.UserBulkMaintenance, EFunction.TrackBulkMaintenance}, supported.ToArray())
        Assert.True(device.CanLoad())
    End Sub

    <Fact>
    Public Sub CanLoad_NeedsAddressAdministratorOrAuthentication()
        ' A device that was never loaded has no load configs, so it cannot load.
        Assert.False(CDeviceManagementInfo.CreateInstance().CanLoad())

        Dim device As CDeviceManagementInfo = LoadedDevice(New TestPlugin)
        ' CanLoad needs at least one of Address, Administrator or Authentication to be operable.
        ' With the first two off, Authentication still allows loading; once it is off as well,
        ' loading is refused.
        device.LoadConfigList.ItemByFunction(EFunction.Address).CanOperate = False
        device.LoadConfigList.ItemByFunction(EFunction.Administrator).CanOperate = False
        Assert.True(device.CanLoad())
        device.LoadConfigList.ItemByFunction(EFunction.Authentication).CanOperate = False
        Assert.False(device.CanLoad())
    End Sub

    <Fact>
    Public Sub ToBackupDeviceManagementInfo_CarriesTheRecordAcross()
        Dim device As CDeviceManagementInfo = LoadedDevice(New TestPlugin)
        device.KeyIndex = 4
        device.RegisterName = "office"
        device.HostAddress = "office.example"
        device.MacAddress = "00.00.00.00.00.01"
        device.ModelName = "model"
        device.AccessLimitOn = True
        device.AdminInfo.Password = "admin"
        device.OpenApiInfo.SslPort = 50443
        device.OpenApiInfo.OpenApiUserName = "api"
        device.InitAccessControl(False)
        ' Grants Box permission only. The assertions below expect Box at index 4 of the backup
        ' permission list and entry 0 without permission.
        device.AccessPermissionList.ItemByFunction(EFunction.Box) = New CAccessPermission(EFunction.Box, True)
        ' Changes both the load option and the write flag on Address, so the conversion must carry
        ' both.
        device.LoadConfigList.ItemByFunction(EFunction.Address).LoadOption = CEnumDefine.ELoadOption.FromFile
        device.LoadConfigList.ItemByFunction(EFunction.Address).DoWrite = True

        ' Converts into the backup namespace's own types; function and option enums become their
        ' BackupDM.CEnumDefine counterparts.
        Dim backup As BackupDM.CBackupDeviceManagementInfo = device.ToBackupDeviceManagementInfo()

        Assert.Equal(4, backup.KeyIndex)
        Assert.Equal("office", backup.RegisterName)
        Assert.Equal("office.example", backup.HostAddress)
        Assert.Equal("00.00.00.00.00.01", backup.MacAddress)
        Assert.Equal("model", backup.ModelName)
        ' SysObjectId was never set directly; it comes from the InitLoadConfig call in
        ' LoadedDevice.
        Assert.Equal("sysoid-1", backup.SysObjectId)
        Assert.True(backup.AccessLimitOn)
        Assert.Equal("admin", backup.AdminInfo.Password)
        Assert.Equal(50443, backup.OpenApiInfo.SslPort)
        Assert.Equal("api", backup.OpenApiInfo.OpenApiUserName)

        Assert.Equal(device.AccessPermissionList.Count, backup.AccessPermissionList.Count)
        Assert.Equal(BackupDM.CEnumDefine.EFunction.Box, backup.AccessPermissionList(4).FunctionKind)
        Assert.True(backup.AccessPermissionList(4).HavePermission)
        Assert.False(backup.AccessPermissionList(0).HavePermission)

        Assert.Equal(device.LoadConfigList.Count, backup.LoadConfigList.Count)
        ' The backup load list is indexed by the InterfaceDefine EFunction value, not by the
        ' backup enum.
        Dim address As BackupDM.CLoadConfig = backup.LoadConfigList(EFunction.Address)
        Assert.Equal(BackupDM.CEnumDefine.EFunction.Address, address.FunctionKind)
        Assert.Equal(BackupDM.CEnumDefine.ELoadOption.FromFile, address.LoadOption)
        Assert.True(address.DoWrite)
        ' Box's CanOperate is False because TestPlugin refused Box, and that value carries over.
        Assert.False(backup.LoadConfigList(EFunction.Box).CanOperate)
        Assert.Equal(BackupDM.CEnumDefine.EFunction.BulkConfigFile, backup.LoadConfigList(EFunction.BulkConfigFile).FunctionKind)
    End Sub
End Class
