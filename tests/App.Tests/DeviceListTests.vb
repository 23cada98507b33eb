Imports System.Xml
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement

''' <summary>
''' Each test gets its own TempFolder through the field, and xUnit calls Dispose after each test.
''' </summary>
Public Class DeviceListTests
    Implements IDisposable

    Private ReadOnly folder As New TempFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Every secret is built from the name, so a test can tell whose values survived; the save
    ''' flags keep their defaults.
    ''' </summary>
    Private Shared Function NewDevice(ByVal name As String) As CDeviceManagementInfo
        Dim device As CDeviceManagementInfo = CDeviceManagementInfo.CreateInstance()
        device.RegisterName = name
        device.HostAddress = name & ".example"
        device.AdminInfo.Password = name & "-admin"
        device.OpenApiInfo.OpenApiUserName = name & "-user"
        device.OpenApiInfo.OpenApiPassword = name & "-pass"
        Return device
    End Function

    <Fact>
    Public Sub Save_ThenCreateInstance_GivesTheDevicesBack()
        Dim path As String = folder.File("devices.dat")
        Dim list As New CDeviceManagementInfoCollection(path)
        Dim first As CDeviceManagementInfo = NewDevice("first")
        first.AdminInfo.SavePassword = True
        first.OpenApiInfo.SaveOpenApiUserPassword = True
        ' These fill the load and access lists, so the round trip covers those nested lists too.
        first.InitLoadConfig(New TestPlugin, "sysoid")
        first.InitAccessControl(True)
        list.Add(first)
        list.Add(NewDevice("second"))

        Assert.True(list.Save())
        Dim loaded As CDeviceManagementInfoCollection = CDeviceManagementInfoCollection.CreateInstance(path)

        Assert.Equal(2, loaded.Count)
        For i As Integer = 0 To 1
            ' The keys are aligned first, so Equals compares only the content that was stored.
            loaded(i).KeyIndex = list(i).KeyIndex
        Next
        Assert.True(loaded(0).Equals(list(0)))
        Assert.Equal("second", loaded(1).RegisterName)
        ' The file must not load as XML, which shows it is written encrypted and not as plain
        ' serializer output.
        Assert.Throws(Of XmlException)(Sub() Call New XmlDocument().Load(path))
    End Sub

    <Fact>
    Public Sub Save_LeavesOutPasswordsWhoseSaveFlagIsOff()
        Dim path As String = folder.File("devices.dat")
        Dim list As New CDeviceManagementInfoCollection(path)
        list.Add(NewDevice("kept"))
        ' Only the first device's admin flag is set; its OpenAPI flag stays off, so its OpenAPI
        ' user name is expected to be empty.
        list(0).AdminInfo.SavePassword = True
        list.Add(NewDevice("dropped"))

        Assert.True(list.Save())
        Dim loaded As CDeviceManagementInfoCollection = CDeviceManagementInfoCollection.CreateInstance(path)

        Assert.Equal("kept-admin", loaded(0).AdminInfo.Password)
        Assert.Equal("", loaded(0).OpenApiInfo.OpenApiUserName)
        Assert.Equal("", loaded(1).AdminInfo.Password)
        Assert.Equal("", loaded(1).OpenApiInfo.OpenApiPassword)
        ' After Save the in-memory list still has every secret, so leaving them out applies only
        ' to what is written.
        Assert.Equal("dropped-admin", list(1).AdminInfo.Password)
        Assert.Equal("dropped-user", list(1).OpenApiInfo.OpenApiUserName)
        Assert.Equal("dropped-pass", list(1).OpenApiInfo.OpenApiPassword)
    End Sub

    <Fact>
    Public Sub Save_FailsWhereItCannotWriteAndKeepsThePasswords()
        ' The "missing" subfolder is never created, so writing the file fails.
        Dim list As New CDeviceManagementInfoCollection(folder.File(IO.Path.Combine("missing", "devices.dat")))
        list.Add(NewDevice("only"))

        Assert.False(list.Save())
        ' A failed save must leave the passwords in memory as they were.
        Assert.Equal("only-admin", list(0).AdminInfo.Password)
    End Sub

    <Fact>
    Public Sub CreateInstance_OnlyManagementTargetLeavesOutHiddenDevices()
        Dim path As String = folder.File("devices.dat")
        Dim list As New CDeviceManagementInfoCollection(path)
        list.Add(NewDevice("shown"))
        list.Add(NewDevice("hidden"))
        list(1).ShowOnList = False
        Assert.True(list.Save())

        ' Without the flag every device is loaded; with True, only those whose ShowOnList is True.
        Assert.Equal(2, CDeviceManagementInfoCollection.CreateInstance(path).Count)
        Dim targets As CDeviceManagementInfoCollection = CDeviceManagementInfoCollection.CreateInstance(path, True)
        Assert.Equal(1, targets.Count)
        Assert.Equal("shown", targets(0).RegisterName)
    End Sub

    <Fact>
    Public Sub CreateInstance_GivesAnEmptyListForAMissingOrForeignFile()
        Assert.Equal(0, CDeviceManagementInfoCollection.CreateInstance(folder.File("none.dat")).Count)
        ' The file is readable, unencrypted XML, yet the expected result is still an empty list
        ' rather than an exception.
        IO.File.WriteAllText(folder.File("foreign.dat"), "<ArrayOfCDeviceManagementInfo/>")
        Assert.Equal(0, CDeviceManagementInfoCollection.CreateInstance(folder.File("foreign.dat")).Count)
    End Sub

    <Fact>
    Public Sub Add_NumbersPastTheHighestKeyAndEditsFindDevicesByKey()
        Dim list As New CDeviceManagementInfoCollection
        list.Add(NewDevice("a"))
        list.Add(NewDevice("b"))
        list.Add(NewDevice("c"))
        ' Removing key 1 leaves keys 0 and 2; the next Add gives 3, one past the highest, and does
        ' not fill the gap.
        list.RemoveByKeyIndex(list.ItemByKeyIndex(1))
        list.Add(NewDevice("d"))
        Assert.Equal({0, 2, 3}, {list(0).KeyIndex, list(1).KeyIndex, list(2).KeyIndex})

        Dim edited As CDeviceManagementInfo = list.ItemByKeyIndex(2)
        edited.RegisterName = "c2"
        ' ItemByKeyIndex hands back a copy, so the edit shows in the list only after Update.
        Assert.Equal("c", list(1).RegisterName)
        Assert.True(list.Update(edited))
        Assert.Equal("c2", list.ItemByKeyIndex(2).RegisterName)

        edited.KeyIndex = 1
        ' Update fails for a key that no device has, and it adds nothing.
        Assert.False(list.Update(edited))
        Assert.Null(list.ItemByKeyIndex(1))
    End Sub

    <Fact>
    Public Sub UpdateDummyMacAddress_GivesTheLowestFreeAddress()
        Dim list As New CDeviceManagementInfoCollection
        ' Last parts 01 and 03 are taken, so 02 is the lowest free address; the 00.00.01 entry
        ' shows that the whole address is compared, not just its last part.
        For Each mac As String In {"00.00.00.00.00.01", "00.00.00.00.00.03", "00.00.01.00.00.02"}
            Dim device As CDeviceManagementInfo = NewDevice(mac)
            device.MacAddress = mac
            list.Add(device)
        Next
        Dim target As CDeviceManagementInfo = NewDevice("new")

        list.UpdateDummyMacAddress(target)

        Assert.Equal("00.00.00.00.00.02", target.MacAddress)
    End Sub

    <Fact>
    Public Sub SelectedCounts_CountEachSelection()
        Dim list As New CDeviceManagementInfoCollection
        For i As Integer = 0 To 2
            list.Add(NewDevice("d" & i))
        Next
        list(0).IsSelected1 = True
        list(2).IsSelected1 = True
        list(1).IsSelected2 = True

        ' The method names are spelled as the collection declares them.
        Assert.Equal(2, list.SelectecCount1())
        Assert.Equal(1, list.SelectecCount2())
        ' ClearSelect1 clears only the first flag, so the second count stays at 1.
        list.ClearSelect1()
        Assert.Equal(0, list.SelectecCount1())
        Assert.Equal(1, list.SelectecCount2())
    End Sub

    <Fact>
    Public Sub SetLocalFileName_MakesTheNextLocalFile()
        ' Only local1.bin and local7.bin match localN.bin with a number; localx, other9 and
        ' local9.txt are ignored, so the next number is 8.
        For Each name As String In {"local1.bin", "local7.bin", "localx.bin", "other9.bin", "local9.txt"}
            IO.File.WriteAllText(folder.File(name), "")
        Next
        Dim device As CDeviceManagementInfo = NewDevice("file")
        device.IsLocalFileManagement = True

        device.SetLocalFileName(folder.Path)

        Assert.Equal("local8.bin", device.LocalFileName)
        Assert.True(IO.File.Exists(folder.File("local8.bin")))
        ' A local-file device gets "Local file" as its host address.
        Assert.Equal("Local file", device.HostAddress)
        ' Once local8.bin exists, the next free name is local9.bin.
        Assert.Equal("local9.bin", CCommonConst.GetDeviceLocalFileName(folder.Path))
    End Sub

    <Fact>
    Public Sub GetDeviceLocalFileName_StartsAtOneInAnEmptyFolder()
        ' An empty folder starts the numbering at 1.
        Assert.Equal("local1.bin", CCommonConst.GetDeviceLocalFileName(folder.Path))
    End Sub
End Class
