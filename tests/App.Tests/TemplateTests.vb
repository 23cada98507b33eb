Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.Library.FileUtility
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template

Public Class TemplateTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates one instance per test and disposes it, so each test gets its own folder.
    ''' </summary>
    Private ReadOnly folder As New TempFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Makes an auth template whose mode depends only on the auth type and track type strings.
    ''' </summary>
    Private Shared Function AuthTemplate(ByVal name As String, ByVal authType As String, ByVal trackType As String, ByVal system As Boolean) As CAuthSettingTemplate
        Dim t As New CAuthSettingTemplate With {.TemplateName = name, .IsSystemTemplate = system}
        t.Template.AuthMode.AuthType = authType
        t.Template.TrackMode.TrackType = trackType
        Return t
    End Function

    ''' <summary>
    ''' Adds a template of every kind, as a plug-in fills them.
    ''' </summary>
    Private Shared Function Fill(ByVal template As CTemplate) As CTemplate
        ' Fill puts exactly one entry in each list, which is why the tests below index every list
        ' at 0.
        template.UserTemplateAutoApply = True
        template.AuthSettingTemplateList.Add(AuthTemplate("device", "Device", "Off", True))
        template.UserTemplateList.Add(New CUserSettingTemplate With {.TemplateName = "user"})
        template.TrackTemplateList.Add(New CTrackSettingTemplate With {.TemplateName = "track"})
        template.WeeklyTimerTemplateList.Add(CWeeklyTimerTemplate.CreateInstance())
        Dim ip As New CIPFilteringTemplate With {.TemplateName = "ip"}
        ' Init(2) adds two blank ranges with indexes "1" and "2" to both the admission and the
        ' rejection list.
        ip.Init(2)
        template.IPFilteringTemplateList.Add(ip)
        Dim ipv6 As New CIPv6FilteringTemplate With {.TemplateName = "ipv6"}
        ipv6.Init(1)
        template.IPv6FilteringTemplateList.Add(ipv6)
        template.AuthSettingTemplateListV50.Add(New CAuthSettingTemplateV50 With {.TemplateName = "auth50"})
        template.UserTemplateListV50.Add(New CUserSettingTemplateV50 With {.TemplateName = "user50"})
        template.TrackTemplateListV50.Add(New CTrackSettingTemplateV50 With {.TemplateName = "track50"})
        Return template
    End Function

    <Fact>
    Public Sub Save_ThenCreateInstance_GivesEveryKindBack()
        Dim path As String = folder.File("template.xml")
        ' The file must exist first, because CreateInstance returns Nothing for a missing file.
        Assert.True(CXmlUtility.Save(path, New CTemplate))
        ' Save writes back to the path the instance was loaded from.
        Assert.True(Fill(CTemplate.CreateInstance(path)).Save())

        Dim loaded As CTemplate = CTemplate.CreateInstance(path)

        Assert.True(loaded.UserTemplateAutoApply)
        Assert.Equal("Device", loaded.AuthSettingTemplateList(0).Template.AuthMode.AuthType)
        Assert.True(loaded.AuthSettingTemplateList(0).IsSystemTemplate)
        ' Values never set by Fill are the defaults of a new template, and they survive the round
        ' trip: EnableBox "True", Limit "0".
        Assert.Equal("True", loaded.UserTemplateList(0).Template.AuthUserSetting.FunctionLimit.EnableBox)
        Assert.Equal("0", loaded.TrackTemplateList(0).Template.TrackSetting.TotalPrint.Limit)
        ' The weekly list starts at Mon, so index 6 is Sun.
        Assert.Equal("Sun", loaded.WeeklyTimerTemplateList(0).Template.WeeklyTimerSettingList(6).Week)
        ' With Init(2), the range at index 1 has the Index "2".
        Assert.Equal("2", loaded.IPFilteringTemplateList(0).Template.Rejection.AddressRangeList(1).Index)
        ' Blank IPv6 ranges start and end at "::".
        Assert.Equal("::", loaded.IPv6FilteringTemplateList(0).Template.Admission.AddressRangeList(0).StartAddress)
        Assert.Equal("auth50", loaded.AuthSettingTemplateListV50(0).TemplateName)
        Assert.Equal("On", loaded.UserTemplateListV50(0).Template.AuthUserSetting.FunctionLimit.EnableFileDownload)
        Assert.Equal("All", loaded.TrackTemplateListV50(0).Template.TrackSetting.FunctionLimit.EnableCopy2)
        Assert.Equal("True", loaded.TrackTemplateListV50(0).Template.TrackSetting.BwPrint.Print)
    End Sub

    <Fact>
    Public Sub CreateInstance_GivesNothingForAMissingFile()
        Assert.Null(CTemplate.CreateInstance(folder.File("missing.xml")))
    End Sub

    <Fact>
    Public Sub Copy_IsIndependentOfItsSource()
        Dim source As CTemplate = Fill(New CTemplate)
        ' Copy must be deep: every edit below reaches several levels down, and the source must
        ' keep its values.
        Dim copy As CTemplate = source.Copy()

        copy.AuthSettingTemplateList(0).Template.AuthMode.AuthType = "changed"
        copy.UserTemplateList(0).Template.AuthUserSetting.BwPrint.Limit = "9"
        copy.TrackTemplateList(0).Template.TrackSetting.ColorSend.Send = "False"
        copy.WeeklyTimerTemplateList(0).Template.WeeklyTimerSettingList(0).Week = "changed"
        copy.WeeklyTimerTemplateList(0).Template.Permission.PcPrint = "False"
        copy.IPFilteringTemplateList(0).Template.Admission.AddressRangeList(0).StartAddress = "changed"
        copy.IPv6FilteringTemplateList(0).Template.Rejection.AddressRangeList(0).EndAddress = "changed"
        copy.UserTemplateListV50(0).Template.AuthUserSetting.FunctionLimit.EnableUsbRead = "Off"
        copy.TrackTemplateListV50(0).Template.TrackSetting.FunctionLimit.EnableScan = "False"
        copy.TrackTemplateListV50(0).Template.TrackSetting.TotalPrint.LimitOn = "True"

        Assert.Equal("Device", source.AuthSettingTemplateList(0).Template.AuthMode.AuthType)
        Assert.Equal("0", source.UserTemplateList(0).Template.AuthUserSetting.BwPrint.Limit)
        Assert.Equal("True", source.TrackTemplateList(0).Template.TrackSetting.ColorSend.Send)
        Assert.Equal("Mon", source.WeeklyTimerTemplateList(0).Template.WeeklyTimerSettingList(0).Week)
        Assert.Equal("True", source.WeeklyTimerTemplateList(0).Template.Permission.PcPrint)
        Assert.Equal("0.0.0.0", source.IPFilteringTemplateList(0).Template.Admission.AddressRangeList(0).StartAddress)
        Assert.Equal("::", source.IPv6FilteringTemplateList(0).Template.Rejection.AddressRangeList(0).EndAddress)
        Assert.Equal("On", source.UserTemplateListV50(0).Template.AuthUserSetting.FunctionLimit.EnableUsbRead)
        Assert.Equal("True", source.TrackTemplateListV50(0).Template.TrackSetting.FunctionLimit.EnableScan)
        Assert.Equal("False", source.TrackTemplateListV50(0).Template.TrackSetting.TotalPrint.LimitOn)
    End Sub

    <Fact>
    Public Sub Collections_CompareAndFindTheirOwnKindOfTemplate()
        Dim template As CTemplate = Fill(New CTemplate)
        Dim ipv6 As New CIPv6FilteringCollection
        ipv6.Add(template.IPv6FilteringTemplateList(0))
        ' A second entry is added so that IndexOf has to find something other than position 0.
        template.UserTemplateListV50.Add(New CUserSettingTemplateV50)

        ' Equals compares contents: a separate collection holding the same template counts as
        ' equal.
        Assert.True(template.IPv6FilteringTemplateList.Equals(ipv6))
        Assert.True(template.UserTemplateList.Equals(template.UserTemplateList))
        Assert.True(template.UserTemplateListV50.Equals(template.UserTemplateListV50))
        Assert.True(template.TrackTemplateList.Equals(template.TrackTemplateList))
        Assert.True(template.TrackTemplateListV50.Equals(template.TrackTemplateListV50))
        ' Indexing and IndexOf agree: entry 1 is found at position 1.
        Assert.Equal(1, template.UserTemplateListV50.IndexOf(template.UserTemplateListV50(1)))
    End Sub

    <Fact>
    Public Sub GetNewAuthSettingTemplate_StartsFromTheFirstSystemTemplateOfTheSameMode()
        Dim template As New CTemplate
        template.AuthSettingTemplateList.Add(AuthTemplate("user's", "Device", "", False))
        template.AuthSettingTemplateList.Add(AuthTemplate("track", "", "Track", True))
        template.AuthSettingTemplateList.Add(AuthTemplate("auth", "Device", "Off", True))
        template.AuthSettingTemplateList.Add(AuthTemplate("auth too", "Server", "", True))

        Dim made As CAuthSettingTemplate = template.GetNewAuthSettingTemplate("Card", "")

        Assert.Equal("Card", made.Template.AuthMode.AuthType)
        ' The new template takes the requested track type "" instead of the source's "Off".
        Assert.Equal("", made.Template.TrackMode.TrackType)
        Assert.Equal(CAuthSetting.ESimpleAuthenticateMode.UserAuth, made.Template.SimpleAuthenticateMode)
        Assert.Equal("Device", template.AuthSettingTemplateList(2).Template.AuthMode.AuthType)
        ' The source still says "Device" and is a different object, so the new template is built
        ' from a copy.
        Assert.NotSame(template.AuthSettingTemplateList(2).Template, made.Template)
    End Sub

    <Fact>
    Public Sub SimpleAuthenticateMode_TellsOnlyWhatIsOn()
        ' An auth type of "Off" with no track type gives Off.
        Assert.Equal(CAuthSetting.ESimpleAuthenticateMode.Off, AuthTemplate("", "Off", Nothing, False).Template.SimpleAuthenticateMode)
        ' An empty auth type counts as off, so "Track" alone gives AccountTrack.
        Assert.Equal(CAuthSetting.ESimpleAuthenticateMode.AccountTrack, AuthTemplate("", "", "Track", False).Template.SimpleAuthenticateMode)
        Assert.Equal(CAuthSetting.ESimpleAuthenticateMode.UserAuthAndAccountTrack, AuthTemplate("", "Device", "Track", False).Template.SimpleAuthenticateMode)
        ' Lower-case "off" is not "Off", so it counts as an active auth type; track "Off" counts
        ' as off, which gives UserAuth.
        Assert.Equal(CAuthSetting.ESimpleAuthenticateMode.UserAuth, AuthTemplate("", "off", "Off", False).Template.SimpleAuthenticateMode)
    End Sub

    <Fact>
    Public Sub Init_AddsBlankRangesToBothLists()
        Dim ip As New CIPFilteringTemplate
        ip.Init(3)
        ip.Template.Admission.AddressRangeList(0).StartAddress = "10.0.0.1"

        Assert.Equal({"1", "2", "3"}, ip.Template.Rejection.AddressRangeList.Select(Function(r) r.Index))
        Assert.Equal("0.0.0.0", ip.Template.Rejection.AddressRangeList(0).StartAddress)
        Assert.Equal("0.0.0.0", ip.Template.Admission.AddressRangeList(2).EndAddress)

        Dim ipv6 As New CIPv6FilteringTemplate
        ipv6.Init(2)
        ' Init appends instead of replacing. Init(2) then Init(1) gives indexes "1", "2", "1", and
        ' three ranges in the rejection list too.
        ipv6.Init(1)
        Assert.Equal({"1", "2", "1"}, ipv6.Template.Admission.AddressRangeList.Select(Function(r) r.Index))
        Assert.Equal("::", ipv6.Template.Rejection.AddressRangeList(2).EndAddress)
    End Sub

    <Fact>
    Public Sub WeeklyTimerTemplate_CreateInstanceHoldsEachDay()
        Dim timer As CWeeklyTimerTemplate = CWeeklyTimerTemplate.CreateInstance()

        ' A new weekly timer has one setting per day from Mon to Sun, Enable "False", all
        ' permissions "True", and it is not a system template.
        Assert.Equal({"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}, timer.Template.WeeklyTimerSettingList.Select(Function(d) d.Week))
        Assert.Equal("False", timer.Template.Enable)
        Assert.Equal("True", timer.Template.Permission.FaxPrint)
        Assert.False(timer.IsSystemTemplate)
    End Sub

    <Fact>
    Public Sub DefaultIndex_KeepsOneDefault()
        Dim list As New CUserSettingTemplateCollection
        For i As Integer = 0 To 2
            list.Add(New CUserSettingTemplate)
        Next
        ' With no template marked default, DefaultIndex is -1.
        Assert.Equal(-1, list.DefaultIndex)

        list.DefaultIndex = 0
        ' Setting a new default clears the earlier one, so only entry 2 stays default.
        list.DefaultIndex = 2

        Assert.Equal(2, list.DefaultIndex)
        Assert.False(list(0).IsDefault)
        ' Index 3 is past the end and throws ArgumentOutOfRangeException. Afterwards DefaultIndex
        ' reads -1, so the earlier default is gone as well.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() list.DefaultIndex = 3)
        Assert.Equal(-1, list.DefaultIndex)
    End Sub
End Class
