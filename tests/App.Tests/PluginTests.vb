Imports DRADEVIO.bt.psa.v2.Library.FileImportLib.Data
Imports DRADEVIO.bt.psa.v2.Library.FileUtility
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.AppOption
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Transfer

Public Class PluginTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test and then calls Dispose, so every test
    ''' writes into its own empty folder.
    ''' </summary>
    Private ReadOnly folder As New TempFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    <Fact>
    Public Sub HostHandlers_ReceiveWhatThePluginSends()
        Dim plugin As New TestPlugin With {.DefineKeyStrings = "plugin-key"}
        Dim closed As String = Nothing
        Dim added As CDragData = Nothing
        Dim progress As Integer = -1
        Dim request As New CRequest
        Dim seenRequest As CRequest = Nothing
        Dim hostResult As New CResult
        Dim clipboard As New CDragData
        ' Before any OnGetClipborad handler is attached, GetFromClipboard gives Nothing.
        Assert.Null(plugin.GetFromClipboard())

        ' The plug-in raises OnClosePlugin with its DefineKeyStrings first, then the MAC and host
        ' it was given.
        AddHandler plugin.OnClosePlugin, Sub(keys, mac, host) closed = keys & "|" & mac & "|" & host
        AddHandler plugin.OnAddClipboard, Sub(data) added = data
        ' The handler supplies the clipboard through the ByRef argument, and GetFromClipboard
        ' returns whatever the handler assigned.
        AddHandler plugin.OnGetClipborad, Sub(ByRef data As CDragData) data = clipboard
        AddHandler plugin.OnProgress, Sub(percentage) progress = percentage
        ' The result also comes back through a ByRef argument: the handler records the request and
        ' replaces the result with hostResult.
        AddHandler plugin.FileImportExecuteEvent, Sub(req As CRequest, ByRef result As CResult)
                                                      seenRequest = req
                                                      result = hostResult
                                                  End Sub

        plugin.ClosePlugin("00.00.00.00.00.01", "office.example")
        Dim sent As New CDragData
        plugin.AddToClipboard(sent)
        plugin.ReportProgress(40)

        Assert.Equal("plugin-key|00.00.00.00.00.01|office.example", closed)
        Assert.Same(sent, added)
        Assert.Same(clipboard, plugin.GetFromClipboard())
        Assert.Equal(40, progress)
        ' FileImportExecute passes the same request object to the handler and returns the exact
        ' object the handler set.
        Assert.Same(hostResult, plugin.FileImportExecute(request))
        Assert.Same(request, seenRequest)
    End Sub

    <Fact>
    Public Sub FileImportExecute_WithoutAHandlerGivesAnEmptyResult()
        ' With no handler attached, the call still returns a result object rather than Nothing.
        Assert.NotNull(New TestPlugin().FileImportExecute(New CRequest))
    End Sub

    <Fact>
    Public Sub TemplateAndAppOptionInfo_ReadThePluginsFiles()
        Dim template As New CTemplate
        Dim user As New CUserSettingTemplate With {.TemplateName = "staff"}
        template.UserTemplateList.Add(user)
        ' Both files are written before the plug-in is created; the plug-in only gets their paths
        ' and reads them through Template and AppOptionInfo.
        Assert.True(CXmlUtility.Save(folder.File("template.xml"), template))
        Dim options As CAppOption = CAppOption.CreateInstance(folder.File("option.xml"))
        options.PluginName = "test plug-in"
        Assert.True(options.Save())
        Dim plugin As New TestPlugin With {.TemplateFileName = folder.File("template.xml"), .AppOptionFileName = folder.File("option.xml")}

        Assert.Equal("staff", plugin.Template.UserTemplateList(0).TemplateName)
        Assert.Equal("test plug-in", plugin.AppOptionInfo.PluginName)
        ' A single file name yields a single converted entry, even though "local1.bin" does not
        ' exist in the folder.
        Assert.Equal(1, plugin.ConvertToAllDataFormat("local1.bin", plugin.CryptoKey).Length)
    End Sub

    <Fact>
    Public Sub TargetDeviceManagementInfo_HandsOutCopies()
        Dim plugin As New TestPlugin
        Dim device As CDeviceManagementInfo = CDeviceManagementInfo.CreateInstance()
        device.RegisterName = "office"
        ' The setter stores a copy, so renaming the original afterwards does not reach the
        ' plug-in.
        plugin.TargetDeviceManagementInfo = device
        device.RegisterName = "changed after set"
        ' The getter also returns a copy, so changing what it returns is lost.
        plugin.TargetDeviceManagementInfo.RegisterName = "changed after get"

        Assert.Equal("office", plugin.TargetDeviceManagementInfo.RegisterName)
    End Sub

    <Fact>
    Public Sub AppOption_MissingFileGivesTheDefaultsAndSaveGivesTheValuesBack()
        Dim path As String = folder.File("option.xml")
        ' The file does not exist yet, so the defaults apply: FirstArea bio option,
        ' LogNearFullGoNext True and BoxNo.
        Dim options As CAppOption = CAppOption.CreateInstance(path)
        Assert.Equal(CAppOption.BioOptionEnum.FirstArea, options.GetBioOption())
        Assert.True(options.BulkFunctionLogNearFullGoNext)
        Assert.Equal(CAppOption.EBoxName.BoxNo, options.BoxName)

        ' After the reload, Bio_Type_BioData2 is read back as SecondArea.
        options.BulkFunctionBioType = CAppOption.Bio_Type_BioData2
        options.BulkFunctionLogNearFullGoNext = False
        options.SdkSearchTimeOut = 30
        options.BoxName = CAppOption.EBoxName.UserName
        Assert.True(options.Save())
        Dim loaded As CAppOption = CAppOption.CreateInstance(path)

        Assert.Equal(CAppOption.BioOptionEnum.SecondArea, loaded.GetBioOption())
        Assert.False(loaded.BulkFunctionLogNearFullGoNext)
        Assert.Equal(30, loaded.SdkSearchTimeOut)
        Assert.Equal(CAppOption.EBoxName.UserName, loaded.BoxName)
    End Sub

    <Fact>
    Public Sub AppOption_UnknownBioTypeOrUnreadableFileOrNoPath()
        ' "biodata1" is not a recognised bio type, so the option is None. An instance made with
        ' New has no file path, so Save returns False.
        Dim options As New CAppOption With {.BulkFunctionBioType = "biodata1"}
        Assert.Equal(CAppOption.BioOptionEnum.None, options.GetBioOption())
        Assert.False(options.Save())

        ' The XML is cut off, so CreateInstance falls back to the defaults instead of throwing.
        IO.File.WriteAllText(folder.File("broken.xml"), "<CAppOption><SdkSearchTimeOut>x")
        Assert.Equal(CAppOption.BioOptionEnum.FirstArea, CAppOption.CreateInstance(folder.File("broken.xml")).GetBioOption())
    End Sub
End Class
