' Holds one managed device's identity, connection and capability data, and decides for each
' function whether it is enabled, unsupported or forbidden. InitLoadConfig fills the load-config
' list with one entry per EFunction value and asks the device plugin whether each one can operate
' for the stored SysObjectId. InitAccessControl appends per-function permissions.
' GetFunctionStatus combines those two lists with AccessLimitOn and the local-file flag, and
' CanOperate and CanLoad build on its result. Copy and Equals walk the properties one by one,
' ToBackupDeviceManagementInfo maps the data onto the backup namespace's types by enum name, and
' SetLocalFileName makes sure a per-device file exists in a data folder.
Imports BackupDM = DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Util

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement

    Public Class CDeviceManagementInfo

        ''' <summary>
        ''' Progress of work on this device. Each member has a fixed numeric value, so reordering
        ''' the names does not change what a stored number means. A new instance starts at
        ''' Unprocessed.
        ''' </summary>
        Public Enum EResultStatus
            Unprocessed = 0
            Processing = 1
            EndWithSuccess = 2
            EndWithFault = 3
        End Enum

        ''' <summary>
        ''' Fault Status
        ''' </summary>
        Public Enum EFaultStatus
            ''' <summary>
            ''' Starting value of the FaultStatus field. That field is excluded from XML, is not
            ''' assigned by Copy and is not compared by Equals, so a recorded fault stays with this
            ''' in-memory instance only.
            ''' </summary>
            None
            CantConnect
            CantLogin
            CantDeviceLock
            ConflictAuthData
            ConflictAddressData
            Other
        End Enum

        ''' <summary>
        ''' Starts at -1 and is excluded from XML serialization, so an instance read back from XML
        ''' keeps -1 until a caller assigns it.
        ''' </summary>
        Private myKeyIndex As Integer = -1
        <Xml.Serialization.XmlIgnore()> _
        Public Property KeyIndex() As Integer
            Get
                Return myKeyIndex
            End Get
            Set(ByVal value As Integer)
                myKeyIndex = value
            End Set
        End Property

        Private myModelName As String = ""
        Public Property ModelName() As String
            Get
                Return myModelName
            End Get
            Set(ByVal value As String)
                myModelName = value
            End Set
        End Property

        Private myHostAddress As String = ""
        Public Property HostAddress() As String
            Get
                ' For a local-file device the getter ignores the stored address and returns the
                ' localized "localfile" resource text. Copy, Equals and the backup conversion all
                ' read this getter, so they see that text rather than the stored value.
                If Me.IsLocalFileManagement Then
                    Return CResourceUtility.GetResourceMessage("localfile")
                End If
                Return myHostAddress
            End Get
            Set(ByVal value As String)
                myHostAddress = value
            End Set
        End Property

        Private myGroupName As String = ""
        Public Property GroupName() As String
            Get
                Return myGroupName
            End Get
            Set(ByVal value As String)
                myGroupName = value
            End Set
        End Property

        Private myRegisterName As String = ""
        Public Property RegisterName() As String
            Get
                Return myRegisterName
            End Get
            Set(ByVal value As String)
                myRegisterName = value
            End Set
        End Property

        Private myMacAddress As String = ""
        Public Property MacAddress() As String
            Get
                Return myMacAddress
            End Get
            Set(ByVal value As String)
                myMacAddress = value
            End Set
        End Property

        ''' <summary>
        ''' New instances are shown in the list unless a caller clears this.
        ''' </summary>
        Private myShowOnList As Boolean = True
        Public Property ShowOnList() As Boolean
            Get
                Return myShowOnList
            End Get
            Set(ByVal value As Boolean)
                myShowOnList = value
            End Set
        End Property

        Private mySysObjectId As String = ""
        Public Property SysObjectId() As String
            Get
                Return mySysObjectId
            End Get
            Set(ByVal value As String)
                mySysObjectId = value
            End Set
        End Property

        Private mySysName As String = ""
        Public Property SysName() As String
            Get
                Return mySysName
            End Get
            Set(ByVal value As String)
                mySysName = value
            End Set
        End Property

        Private mySysLocation As String = ""
        Public Property SysLocation() As String
            Get
                Return mySysLocation
            End Get
            Set(ByVal value As String)
                mySysLocation = value
            End Set
        End Property

        Private myFWVersion As String = ""
        Public Property FWVersion() As String
            Get
                Return myFWVersion
            End Get
            Set(ByVal value As String)
                myFWVersion = value
            End Set
        End Property

        Private myIsSelected1 As Boolean = False
        Public Property IsSelected1() As Boolean
            Get
                Return myIsSelected1
            End Get
            Set(ByVal value As Boolean)
                myIsSelected1 = value
            End Set
        End Property

        Private myIsSelected2 As Boolean = False
        Public Property IsSelected2() As Boolean
            Get
                Return myIsSelected2
            End Get
            Set(ByVal value As Boolean)
                myIsSelected2 = value
            End Set
        End Property


        ''' <summary>
        ''' Plain integer, separate from ResultStatus. This class gives it no meaning beyond
        ''' copying, comparing and backing it up.
        ''' </summary>
        Private myStatus As Integer = 0
        Public Property Status() As Integer
            Get
                Return myStatus
            End Get
            Set(ByVal value As Integer)
                myStatus = value
            End Set
        End Property


        ''' <summary>
        ''' After InitLoadConfig this holds one CLoadConfig per function. GetFunctionStatus reads
        ''' CanOperate from it and IsLoadFunction reads DoLoad, and both loop over it, so it must
        ''' not be set to Nothing.
        ''' </summary>
        Private myLoadConfigList As CLoadConfigCollection = New CLoadConfigCollection
        Public Property LoadConfigList() As CLoadConfigCollection
            Get
                Return myLoadConfigList
            End Get
            Set(ByVal value As CLoadConfigCollection)
                myLoadConfigList = value
            End Set
        End Property


        ''' <summary>
        ''' Only when this is True are the AccessPermissionList entries consulted. When it is False,
        ''' every function counts as permitted.
        ''' </summary>
        Private myAccessLimitOn As Boolean = False
        Public Property AccessLimitOn() As Boolean
            Get
                Return myAccessLimitOn
            End Get
            Set(ByVal value As Boolean)
                myAccessLimitOn = value
            End Set
        End Property


        ''' <summary>
        ''' Filled by InitAccessControl. A function with no entry here still counts as permitted,
        ''' even when AccessLimitOn is True.
        ''' </summary>
        Private myAccessPermissionList As CAccessPermissionCollection = New CAccessPermissionCollection
        Public Property AccessPermissionList() As CAccessPermissionCollection
            Get
                Return myAccessPermissionList
            End Get
            Set(ByVal value As CAccessPermissionCollection)
                myAccessPermissionList = value
            End Set
        End Property


        '----- 20101029 New Version 
        Private myIsLocalFileManagement As Boolean = False
        ''' <summary>
        ''' When True, GetFunctionStatus lets only seven functions through to the normal checks, and
        ''' HostAddress reports the localized local-file text.
        ''' </summary>
        Public Property IsLocalFileManagement() As Boolean
            Get
                Return myIsLocalFileManagement
            End Get
            Set(ByVal value As Boolean)
                myIsLocalFileManagement = value
            End Set
        End Property

        ''' <summary>
        ''' Holds only the file name, not the full path. SetLocalFileName fills it and joins it to
        ''' the data folder when creating the file.
        ''' </summary>
        Private myLocalFileName As String = ""
        Public Property LocalFileName() As String
            Get
                Return myLocalFileName
            End Get
            Set(ByVal value As String)
                myLocalFileName = value
            End Set
        End Property

        Private myAdminInfo As CAdminInfo = New CAdminInfo
        Public Property AdminInfo() As CAdminInfo
            Get
                Return myAdminInfo
            End Get
            Set(ByVal value As CAdminInfo)
                myAdminInfo = value
            End Set
        End Property

        '----- 2012/04/04 Add Compare Version 
        Private myOpenApiInfo As COpenApiInfo = New COpenApiInfo
        Public Property OpenApiInfo() As COpenApiInfo
            Get
                Return myOpenApiInfo
            End Get
            Set(ByVal value As COpenApiInfo)
                myOpenApiInfo = value
            End Set
        End Property

        Private mySnmpInfo As CSnmpInfo = New CSnmpInfo
        Public Property SnmpInfo() As CSnmpInfo
            Get
                Return mySnmpInfo
            End Get
            Set(ByVal value As CSnmpInfo)
                mySnmpInfo = value
            End Set
        End Property

        Private myMarketArea As String = ""
        Public Property MarketArea() As String
            Get
                Return myMarketArea
            End Get
            Set(ByVal value As String)
                myMarketArea = value
            End Set
        End Property

        Private myEditPassword As String = ""
        Public Property EditPassword() As String
            Get
                Return myEditPassword
            End Get
            Set(ByVal value As String)
                myEditPassword = value
            End Set
        End Property

        ''' <summary>
        ''' Callers set this as work on the device moves on. It is copied, compared and excluded
        ''' from the backup conversion.
        ''' </summary>
        Private myResultStatus As EResultStatus = EResultStatus.Unprocessed
        Public Property ResultStatus() As EResultStatus
            Get
                Return myResultStatus
            End Get
            Set(ByVal value As EResultStatus)
                myResultStatus = value
            End Set
        End Property

        ''2012.07.26 Add
        Private mySuperRestoreInfo As CSuperRestoreInfo = New CSuperRestoreInfo
        Public Property SuperRestoreInfo() As CSuperRestoreInfo
            Get
                Return mySuperRestoreInfo
            End Get
            Set(ByVal value As CSuperRestoreInfo)
                mySuperRestoreInfo = value
            End Set
        End Property

        ''2012.11.05 Add
        Private myDeviceKey As String = ""
        Public Property DeviceKey() As String
            Get
                Return myDeviceKey
            End Get
            Set(ByVal value As String)
                myDeviceKey = value
            End Set
        End Property

        ''2013.02.18 UC_Begin
        Private myiOption As String = ""
        Public Property iOption() As String
            Get
                Return myiOption
            End Get
            Set(ByVal value As String)
                myiOption = value
            End Set
        End Property

        Private myTypeOfNetwork As String
        Public Property TypeOfNetwork() As String
            Get
                Return myTypeOfNetwork
            End Get
            Set(ByVal value As String)
                myTypeOfNetwork = value
            End Set
        End Property
        ''2013.02.18 UC_End


        ''' <summary>
        ''' Fault Information
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlIgnore()> _
        Public FaultStatus As EFaultStatus = EFaultStatus.None

#Region " Constructor "

        ''' <summary>
        ''' TypeOfNetwork is the only string backing field without an initializer. Setting it here
        ''' gives it the same empty default as the others, which Equals relies on because it calls
        ''' TypeOfNetwork.Equals on this instance.
        ''' </summary>
        Public Sub New()
            Me.TypeOfNetwork = ""
        End Sub
#End Region


        ''' <summary>
        ''' Builds a new instance. Value and string properties are assigned directly, while each
        ''' nested object or collection goes through its own Copy method instead of being assigned
        ''' by reference. FaultStatus is not assigned, so the copy starts at None.
        ''' </summary>
        Public Function Copy() As CDeviceManagementInfo

            Dim _obj As New CDeviceManagementInfo

            With _obj
                .KeyIndex = Me.KeyIndex
                .ModelName = Me.ModelName
                ' Reads through the getter, so for a local-file device the copy stores the
                ' localized resource text as its address instead of the original value.
                .HostAddress = Me.HostAddress
                .GroupName = Me.GroupName
                .RegisterName = Me.RegisterName
                .MacAddress = Me.MacAddress
                .ShowOnList = Me.ShowOnList
                .SysObjectId = Me.SysObjectId
                .SysName = Me.SysName
                .SysLocation = Me.SysLocation
                .FWVersion = Me.FWVersion
                .IsSelected1 = Me.IsSelected1
                .IsSelected2 = Me.IsSelected2
                .Status = Me.Status
                .LoadConfigList = Me.LoadConfigList.Copy
                .AccessLimitOn = Me.AccessLimitOn
                .AccessPermissionList = Me.AccessPermissionList.Copy
                .IsLocalFileManagement = Me.IsLocalFileManagement
                .LocalFileName = Me.LocalFileName
                .AdminInfo = Me.AdminInfo.Copy
                .OpenApiInfo = Me.OpenApiInfo.Copy
                .SnmpInfo = Me.SnmpInfo.Copy
                .MarketArea = Me.MarketArea
                .EditPassword = Me.EditPassword
                .ResultStatus = Me.ResultStatus
                .SuperRestoreInfo = Me.SuperRestoreInfo.Copy
                .DeviceKey = Me.DeviceKey
                .iOption = Me.iOption
                .TypeOfNetwork = Me.TypeOfNetwork

            End With


            Return _obj
        End Function

        ''' <summary>
        ''' Compares member by member and returns False at the first difference. Shadows hides
        ''' Object.Equals only for calls made with this parameter type; a call through an Object
        ''' reference still uses the inherited Equals. objInfo and every string property on this
        ''' instance must not be Nothing, since each check calls Equals on them. DeviceKey and
        ''' iOption are not compared.
        ''' </summary>
        Public Shadows Function Equals(ByVal objInfo As CDeviceManagementInfo) As Boolean

            With objInfo

                If Not Me.KeyIndex.Equals(.KeyIndex) Then
                    Return False
                End If
                ' String.Equals is ordinal and case-sensitive, so "ABC" and "abc" count as
                ' different.
                If Not Me.ModelName.Equals(.ModelName) Then
                    Return False
                End If
                ' Compares through the HostAddress getter, so two local-file devices match here
                ' even when their stored addresses differ.
                If Not Me.HostAddress.Equals(.HostAddress) Then
                    Return False
                End If
                If Not Me.GroupName.Equals(.GroupName) Then
                    Return False
                End If
                If Not Me.RegisterName.Equals(.RegisterName) Then
                    Return False
                End If
                If Not Me.MacAddress.Equals(.MacAddress) Then
                    Return False
                End If
                If Not Me.ShowOnList.Equals(.ShowOnList) Then
                    Return False
                End If
                If Not Me.SysObjectId.Equals(.SysObjectId) Then
                    Return False
                End If
                If Not Me.SysName.Equals(.SysName) Then
                    Return False
                End If
                If Not Me.SysLocation.Equals(.SysLocation) Then
                    Return False
                End If
                If Not Me.FWVersion.Equals(.FWVersion) Then
                    Return False
                End If
                If Not Me.IsSelected1.Equals(.IsSelected1) Then
                    Return False
                End If
                If Not Me.IsSelected2.Equals(.IsSelected2) Then
                    Return False
                End If
                If Not Me.Status.Equals(.Status) Then
                    Return False
                End If
                ' Collection and nested-object checks use those types' own Equals, so what counts
                ' as equal is decided there.
                If Not Me.LoadConfigList.Equals(.LoadConfigList) Then
                    Return False
                End If
                If Not Me.AccessLimitOn.Equals(.AccessLimitOn) Then
                    Return False
                End If
                If Not Me.AccessPermissionList.Equals(.AccessPermissionList) Then
                    Return False
                End If
                If Not Me.IsLocalFileManagement.Equals(.IsLocalFileManagement) Then
                    Return False
                End If
                If Not Me.LocalFileName.Equals(.LocalFileName) Then
                    Return False
                End If
                If Not Me.AdminInfo.Equals(.AdminInfo) Then
                    Return False
                End If
                If Not Me.OpenApiInfo.Equals(.OpenApiInfo) Then
                    Return False
                End If
                If Not Me.SnmpInfo.Equals(.SnmpInfo) Then
                    Return False
                End If
                If Not Me.MarketArea.Equals(.MarketArea) Then
                    Return False
                End If
                If Not Me.EditPassword.Equals(.EditPassword) Then
                    Return False
                End If
                If Not Me.ResultStatus.Equals(.ResultStatus) Then
                    Return False
                End If
                If Not Me.SuperRestoreInfo.Equals(.SuperRestoreInfo) Then
                    Return False
                End If
                ''2013.02.18 UC_Begin
                If Not Me.TypeOfNetwork.Equals(.TypeOfNetwork) Then
                    Return False
                End If
                ''2013.02.18 UC_End

            End With

            ' Reached only when every compared member matched.
            Return True
        End Function

        ''' <summary>
        ''' Create a Device Management Info object and return it
        ''' </summary>
        ''' <returns> Device Management Info object </returns>
        Public Shared Function CreateInstance() As CDeviceManagementInfo
            ' Equivalent to calling New directly.
            Return New CDeviceManagementInfo
        End Function

        ''' <summary>
        ''' Rebuilds the load-config list for the device identified by _sysOid. SysObjectId is
        ''' stored first because every capability query below passes it to the plugin. Clear
        ''' discards any earlier entries along with their DoLoad and DoWrite settings.
        ''' </summary>
        Public Sub InitLoadConfig(ByVal oDevicePlugin As AbstractDevicePlugin, ByVal _sysOid As String)
            Me.SysObjectId = _sysOid
            Me.myLoadConfigList.Clear()

            Dim _enumFunc As CEnumDefine.EFunction
            ' Enum.GetValues returns the members sorted by underlying value, so the list holds one
            ' entry per EFunction member in that order. A value shared by two names appears twice.
            For Each _enumFunc In [Enum].GetValues(GetType(CEnumDefine.EFunction))

                Me.myLoadConfigList.Add(New CLoadConfig(_enumFunc))
            Next

            Dim i As Integer
            ' Two function kinds are queried through CanOperateFunctionEx and every other kind
            ' through CanOperateFunction. Both receive the kind and SysObjectId, and their result
            ' becomes that entry's CanOperate.
            For i = 0 To Me.myLoadConfigList.Count - 1
                If Me.myLoadConfigList.Item(i).FunctionKind = CEnumDefine.EFunction.RootCertificateBulkMaintenance Then
                    Me.myLoadConfigList.Item(i).CanOperate = oDevicePlugin.CanOperateFunctionEx(Me.myLoadConfigList.Item(i).FunctionKind, Me.SysObjectId)
                ElseIf (Me.myLoadConfigList.Item(i).FunctionKind = CEnumDefine.EFunction.BulkConfigFile) Then
                    Me.myLoadConfigList.Item(i).CanOperate = oDevicePlugin.CanOperateFunctionEx(Me.myLoadConfigList.Item(i).FunctionKind, Me.SysObjectId)
                Else
                    Me.myLoadConfigList.Item(i).CanOperate = oDevicePlugin.CanOperateFunction(Me.myLoadConfigList.Item(i).FunctionKind, Me.SysObjectId)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Appends ten permission entries, each set to _DefaultPermission. Existing entries are not
        ''' cleared, so a second call leaves duplicates; GetFunctionStatus then uses the last
        ''' matching one. Functions not listed, such as BulkCopy, get no entry and so count as
        ''' permitted.
        ''' </summary>
        Public Sub InitAccessControl(ByVal _DefaultPermission As Boolean)
            If Me.myLoadConfigList Is Nothing Then

                Exit Sub

            End If

            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.Address, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.Administrator, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.Authentication, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.BasicInfo, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.Box, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.FontDownload, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.HddBackup, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.ChangePassword, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.ChangeDateTime, _DefaultPermission))
            Me.myAccessPermissionList.Add(New CAccessPermission(CEnumDefine.EFunction.ClearNetworkSetting, _DefaultPermission))
        End Sub

        ''' <summary>
        ''' Returns the DoLoad flag of the first entry for func. Returns False when no entry
        ''' matches, which includes the case where InitLoadConfig has not run yet.
        ''' </summary>
        Public Function IsLoadFunction(ByVal func As CEnumDefine.EFunction) As Boolean
            Dim index As Integer
            For index = 0 To Me.myLoadConfigList.Count - 1
                If Me.myLoadConfigList.Item(index).FunctionKind = func Then

                    Return Me.myLoadConfigList.Item(index).DoLoad

                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Decides the state in three steps: the local-file filter, then support from the
        ''' load-config list, then permission from the access list. Support defaults to False, so a
        ''' function missing from the load-config list is NotSupport; permission defaults to True.
        ''' </summary>
        Public Function GetFunctionStatus(ByVal func As CEnumDefine.EFunction) As CEnumDefine.EFunctionState
            Dim bSupport As Boolean = False
            Dim bPermission As Boolean = True
            Dim _result As CEnumDefine.EFunctionState

            'for local file management
            If Me.IsLocalFileManagement Then

                ' For a local-file device only these seven functions go on to the normal checks.
                ' Any other function is NotSupport at once, whatever the lists hold.
                Select Case func
                    Case CEnumDefine.EFunction.Administrator, CEnumDefine.EFunction.Authentication, CEnumDefine.EFunction.Address, CEnumDefine.EFunction.BulkCopy, CEnumDefine.EFunction.AddressBulkMaintenance, CEnumDefine.EFunction.UserBulkMaintenance, CEnumDefine.EFunction.TrackBulkMaintenance
                        'do nothing
                    Case Else
                        Return CEnumDefine.EFunctionState.NotSupport
                End Select
            End If

            Dim index As Integer
            ' The loop does not stop at a match, so if func appears more than once the last
            ' entry's CanOperate wins.
            For index = 0 To Me.myLoadConfigList.Count - 1
                If Me.myLoadConfigList.Item(index).FunctionKind = func Then
                    bSupport = Me.myLoadConfigList.Item(index).CanOperate
                End If
            Next

            ' Same last-match rule as the support loop. If no entry matches, bPermission keeps its
            ' default of True.
            If Me.AccessLimitOn Then
                For index = 0 To Me.myAccessPermissionList.Count - 1
                    If Me.myAccessPermissionList.Item(index).FunctionKind = func Then
                        bPermission = Me.myAccessPermissionList.Item(index).HavePermission
                    End If
                Next
            Else
                bPermission = True
            End If

            ' NotSupport is checked before NoPermission. For example, CanOperate False with
            ' HavePermission False yields NotSupport, while CanOperate True, AccessLimitOn True
            ' and HavePermission False yields NoPermission.
            If bSupport AndAlso bPermission Then
                Return CEnumDefine.EFunctionState.Enable
            End If
            If Not bSupport Then
                Return CEnumDefine.EFunctionState.NotSupport
            End If
            If Not bPermission Then
                Return CEnumDefine.EFunctionState.NoPermission
            End If

            Return _result

        End Function

        Public Function CanOperate(ByVal func As CEnumDefine.EFunction) As Boolean

            ' Only Enable counts; NotSupport and NoPermission both give False.
            If Me.GetFunctionStatus(func) = CEnumDefine.EFunctionState.Enable Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' True when at least one of Address, Administrator or Authentication is enabled. They are
        ''' checked in that order, stopping at the first enabled one.
        ''' </summary>
        Public Function CanLoad() As Boolean
            If Me.CanOperate(CEnumDefine.EFunction.Address) Then
                Return True
            End If
            If Me.CanOperate(CEnumDefine.EFunction.Administrator) Then
                Return True
            End If
            If Me.CanOperate(CEnumDefine.EFunction.Authentication) Then
                Return True
            End If
            Return False
        End Function

        Public Function IsNoAccess() As Boolean
            ' Delegates entirely to the load-config collection, so the rule for "no access" lives
            ' there.
            Return Me.LoadConfigList.IsNoAccess()
        End Function
#Region "ToBackupXXX"
        ''' <summary>
        ''' CDeviceManagementInfo -> CBackupDeviceManagementInfo
        ''' </summary>
        ''' <remarks></remarks>
        Public Function ToBackupDeviceManagementInfo() As BackupDM.CBackupDeviceManagementInfo
            ' Maps this instance onto the backup namespace's type, but only part of the data
            ' crosses over. AdminInfo contributes only its password and OpenApiInfo only the
            ' listed connection fields. SnmpInfo, SysLocation, EditPassword, ResultStatus,
            ' SuperRestoreInfo, DeviceKey, iOption and TypeOfNetwork are not set. The target's
            ' AdminInfo and OpenApiInfo are written through, so the backup type must create those
            ' objects itself.
            Dim _bkDMI As New BackupDM.CBackupDeviceManagementInfo
            With _bkDMI
                .AccessLimitOn = Me.AccessLimitOn
                ' The list is converted by enum name and then passed through the backup
                ' collection's Copy before assignment.
                .AccessPermissionList = convertAccessPermessionList(Me.AccessPermissionList).Copy()
                .AdminInfo.Password = Me.AdminInfo.Password
                .FWVersion = Me.FWVersion
                .GroupName = Me.GroupName
                ' Uses the getter, so a local-file device is backed up with the localized
                ' local-file text as its address.
                .HostAddress = Me.HostAddress
                .IsLocalFileManagement = Me.IsLocalFileManagement
                .IsSelected1 = Me.IsSelected1
                .IsSelected2 = Me.IsSelected2
                .KeyIndex = Me.KeyIndex
                .LoadConfigList = convertLoadConfigList(Me.LoadConfigList)
                .LocalFileName = Me.LocalFileName
                .MacAddress = Me.MacAddress
                .MarketArea = Me.MarketArea
                .ModelName = Me.ModelName
                .OpenApiInfo.IsConnected = Me.OpenApiInfo.IsConnected
                .OpenApiInfo.KMNetHttpdOpenAPiSslUri = Me.OpenApiInfo.KMNetHttpdOpenAPiSslUri
                .OpenApiInfo.KMNetHttpdOpenAPiUri = Me.OpenApiInfo.KMNetHttpdOpenAPiUri
                .OpenApiInfo.OpenApiPassword = Me.OpenApiInfo.OpenApiPassword
                .OpenApiInfo.OpenApiUserName = Me.OpenApiInfo.OpenApiUserName
                .OpenApiInfo.Port = Me.OpenApiInfo.Port
                .OpenApiInfo.SaveOpenApiUserPassword = Me.OpenApiInfo.SaveOpenApiUserPassword
                .OpenApiInfo.SSLOn = Me.OpenApiInfo.SSLOn
                .OpenApiInfo.SslPort = Me.OpenApiInfo.SslPort
                .OpenApiInfo.Port = Me.OpenApiInfo.Port
                .RegisterName = Me.RegisterName
                .ShowOnList = Me.ShowOnList
                .Status = Me.Status
                .SysName = Me.SysName
                .SysObjectId = Me.SysObjectId
            End With

            Return _bkDMI
        End Function
        ''' <summary>
        ''' AccessPermessionList -> CAccessPermissionCollection
        ''' </summary>
        ''' <param name="sourceList">AccessPermessionList</param>
        ''' <remarks></remarks>
        Private Shared Function convertAccessPermessionList(ByVal sourceList As CAccessPermissionCollection) As BackupDM.CAccessPermissionCollection
            ' A Nothing source gives Nothing, and an empty source gives an empty backup
            ' collection.
            If sourceList Is Nothing Then
                Return Nothing
            End If

            Dim _resultList As New BackupDM.CAccessPermissionCollection
            Dim _ap As BackupDM.CAccessPermission
            Dim i As Integer
            For i = 0 To sourceList.Count - 1 Step 1
                _ap = New BackupDM.CAccessPermission
                ' Enum.Parse matches by member name, not numeric value, so a FunctionKind named
                ' Address becomes the backup enum's Address whatever its number. A name the backup
                ' enum does not define makes Parse throw ArgumentException, which is not caught
                ' here.
                _ap.FunctionKind = DirectCast([Enum].Parse(GetType(BackupDM.CEnumDefine.EFunction), sourceList(i).FunctionKind.ToString()), BackupDM.CEnumDefine.EFunction)
                _ap.HavePermission = sourceList(i).HavePermission
                _resultList.Add(_ap)
            Next

            Return _resultList
        End Function
        ''' <summary>
        ''' LoadConfigList -> CLoadConfigCollection
        ''' </summary>
        ''' <param name="sourceList">LoadConfigList</param>
        ''' <remarks></remarks>
        Private Shared Function convertLoadConfigList(ByVal sourceList As CLoadConfigCollection) As BackupDM.CLoadConfigCollection
            If sourceList Is Nothing Then
                Return Nothing
            End If

            Dim _resultList As New BackupDM.CLoadConfigCollection
            Dim _lc As BackupDM.CLoadConfig
            Dim i As Integer
            For i = 0 To sourceList.Count - 1 Step 1
                _lc = New BackupDM.CLoadConfig
                ' Uses the same name-based conversion for the function kind and, below, for the
                ' load option. The flags and the last access date are copied unchanged.
                _lc.FunctionKind = DirectCast([Enum].Parse(GetType(BackupDM.CEnumDefine.EFunction), sourceList(i).FunctionKind.ToString()), BackupDM.CEnumDefine.EFunction)
                _lc.CanOperate = sourceList(i).CanOperate
                _lc.DoLoad = sourceList(i).DoLoad
                _lc.DoWrite = sourceList(i).DoWrite
                _lc.LastAccessDate = sourceList(i).LastAccessDate
                _lc.LoadOption = DirectCast([Enum].Parse(GetType(BackupDM.CEnumDefine.ELoadOption), sourceList(i).LoadOption.ToString()), BackupDM.CEnumDefine.ELoadOption)
                _resultList.Add(_lc)
            Next

            Return _resultList
        End Function

#End Region

        ''' <summary>
        ''' Local file used for keeping status when local file management
        ''' </summary>
        ''' <param name="dataFolderPath"></param>
        ''' <remarks></remarks>
        Public Sub SetLocalFileName(ByVal dataFolderPath As String)
            ' Only the file name is stored; CCommonConst computes it from the folder path.
            Me.myLocalFileName = CCommonConst.GetDeviceLocalFileName(dataFolderPath)

            ' Joined with a literal backslash, so dataFolderPath is expected without a trailing
            ' separator; a trailing one produces a doubled backslash.
            Dim _fileFullName As String = dataFolderPath & "\" & Me.myLocalFileName
            ' An existing file is left untouched; only a missing file is created, and it is left
            ' empty.
            If IO.File.Exists(_fileFullName) = False Then
                Dim _afile As IO.Stream = Nothing
                Try
                    ' CreateNew fails if the file already exists at this point. That exception,
                    ' like any other failure to create the file, is swallowed, and the method
                    ' returns normally with LocalFileName already set.
                    _afile = IO.File.Open(_fileFullName, IO.FileMode.CreateNew)
                    _afile.Close()
                Catch ex As Exception
                Finally
                    ' Closing a second time after the first Close does nothing further. If Open
                    ' failed, _afile is Nothing and the resulting exception is swallowed by the
                    ' inner Catch.
                    Try
                        _afile.Close()
                    Catch ex As Exception
                    End Try
                    _afile = Nothing

                End Try
            End If

        End Sub
    End Class

End Namespace
