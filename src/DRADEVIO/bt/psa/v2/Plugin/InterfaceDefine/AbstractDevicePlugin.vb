' Defines the base class every device plugin derives from. Subclasses supply device access, file
' conversion and forms through the MustOverride members, and the base class talks back to the host
' only by raising events. For the request-style events (clipboard read, file import), host
' handlers fill in the answer. TemplateFileName and AppOptionFileName must hold paths before
' Template or AppOptionInfo is read. Both properties reread their file on each access and return
' copies, as do the device-info and key-collection properties, so callers never hold the plugin's
' own instances.
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Transfer
Imports DRADEVIO.bt.psa.v2.Library
Imports DRADEVIO.bt.psa.v2.Library.FileImportLib.Data
Imports DRADEVIO.bt.psa.v2.Library.FileUtility
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.AppOption
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceOption
Imports DRADEVIO.bt.psa.v2.DataObject
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
    Public MustInherit Class AbstractDevicePlugin

#Region "Event"
        '子アプリケーションから親アプリケーションへデータを転送するときに使用する。
        'ローカル設定ファイルの追加であったり、ログファイルの追加で使用する。
        Public Event OnChangeDeviceManagement(ByVal _DeviceManagementInfo As CDeviceManagementInfo)

        '子アプリケーションから親アプリへ処理の進捗状況の通知
        Public Event OnProgress(ByVal percentage As Integer)

        '子アプリケーションから親アプリへデータ転送
        Public Event OnAddClipboard(ByVal _DragData As Transfer.CDragData)

        '子アプリケーションから親アプリケーションへのデータ要求 
        Public Event OnGetClipborad(ByRef _DragData As Transfer.CDragData)

        '子アプリケーションから親アプリケーションへ、プラグイン画像が閉じられたことを通達する event
        Public Event OnClosePlugin(ByVal Keys As String, ByVal strMacAddress As String, ByVal strHostAddress As String)

        Public Sub ClosePlugin(ByVal strMacAddress As String, ByVal strHostAddress As String)
            ' DefineKeyStrings is sent as the Keys argument so the host can tell which plugin
            ' closed; it carries whatever the plugin assigned, which may be Nothing.
            RaiseEvent OnClosePlugin(DefineKeyStrings, strMacAddress, strHostAddress)
        End Sub

        '子アプリケーションから親アプリケーションへデータ転送
        Public Sub AddToClipboard(ByVal _DragData As Transfer.CDragData)
            RaiseEvent OnAddClipboard(_DragData)
        End Sub

        '子アプリケーションから親アプリケーションへデータ要求 
        Public Function GetFromClipboard() As Transfer.CDragData
            ' d starts as Nothing and is passed ByRef, so a handler returns data by assigning it.
            ' With no handler attached, RaiseEvent does nothing and the caller gets Nothing.
            Dim d As Transfer.CDragData = Nothing
            RaiseEvent OnGetClipborad(d)
            Return d
        End Function

        'for callback to call FileImportExecute and transfer the result
        Public Event FileImportExecuteEvent(ByVal objRequest As CRequest, ByRef objResult As CResult)

        Public Function FileImportExecute(ByVal objRequest As CRequest) As CResult
            ' A fresh CResult is created first so the caller gets a non-null result even when no
            ' handler is subscribed; the handler may fill it in or replace it through the ByRef
            ' parameter.
            Dim objResult As New CResult
            RaiseEvent FileImportExecuteEvent(objRequest, objResult)
            FileImportExecute = objResult
        End Function

        Protected Sub NotifyChangeDeviceManagement(ByVal _DeviceManagementInfo As CDeviceManagementInfo)
            RaiseEvent OnChangeDeviceManagement(_DeviceManagementInfo)
        End Sub

        Protected Sub NotifyProgress(ByVal _Progresspercentage As Integer)
            RaiseEvent OnProgress(_Progresspercentage)
        End Sub
#End Region

        Public DefineKeyStrings As String


        '20081016
        Public TemplateFileName As String
        Public AppOptionFileName As String
        '20081016

        'plugin must define the data folder and local file(Pluginname_sn) should be put in this folder
        Public DataFolderPath As String
        Public HelpFolderPath As String
        Public LogFolderPath As String


        '20090317 
        Public MessageBoxTitle As String  'used to set title for messagebox in dev plugin

        'add start v3.6.0 , 2010240 , set username from ui.
        Protected m_TargetDeviceManagementInfo As CDeviceManagementInfo


        ''' <summary>
        ''' これはサンプルでは作っているが、本来は子アプリケーションで制御する。
        ''' 親アプリケーションは子アプリケーションのコンボボックスに入力データを送るだけとする。
        ''' </summary>
        ''' <param name="_targetCombobox"></param>
        ''' <remarks></remarks>
        Public MustOverride Function SetMarketAreaDataSource(ByVal _targetCombobox As ComboBox) As ArrayList

        ''' <summary>
        ''' Wrapped by TargetDeviceKeyCollection, which copies the result so outside callers cannot
        ''' change the collection the subclass returns.
        ''' </summary>
        Protected MustOverride Function GetTargetKeyCollectionImpl() As CDeviceKeyCollection

        Public MustOverride Function SaveLocalFile(ByVal loadFilename As String, ByVal loadCryptoKey As String, ByVal saveFileName As String, ByVal saveCryptoKey As String) As Boolean

        Public MustOverride Function ConvertToV2DataFormat(ByVal fileName As String, ByVal cryptoKey As String) As CDevice


#Region "Template Depend"
        '20081016
        Public ReadOnly Property Template() As CTemplate
            Get
                ' A template is built from TemplateFileName on every read and then copied, so
                ' edits to the returned object never reach other callers.
                Return CTemplate.CreateInstance(TemplateFileName).Copy()
            End Get
        End Property

        Public ReadOnly Property CryptoKey() As String
            Get
                ' Fetched from the key control on every read; the plugin does not cache it.
                Return Crypto.KeyControl.GetCryptoKey()
            End Get
        End Property
        '20081016


        Public Overridable Function ConvertToAllDataFormat(ByVal fileName As String, ByVal cryptoKey As String) As IDevice()
            ' The base behaviour wraps the single device from ConvertToV2DataFormat in a
            ' one-element array; plugins whose files hold several devices override this.
            Dim devices(0) As IDevice
            devices(0) = ConvertToV2DataFormat(fileName, cryptoKey)
            Return devices
        End Function
#End Region

#Region "Device Depend"
        '20100205
        Public Property TargetDeviceManagementInfo() As CDeviceManagementInfo
            Get
                ' Both the getter and the setter copy, so the plugin and its caller never share
                ' one instance.
                Return m_TargetDeviceManagementInfo.Copy
            End Get
            Set(ByVal value As CDeviceManagementInfo)
                m_TargetDeviceManagementInfo = value.Copy
            End Set
        End Property

        Protected MustOverride Function GetDeviceInfoFormImpl() As Form

        Public Function GetDeviceInfoForm() As Form
            ' Public entry point over the protected factory, so subclasses choose the form while
            ' callers see one method.
            Return GetDeviceInfoFormImpl()
        End Function

        Public MustOverride Function ConfirmAdmin(ByVal password As String, ByVal parentForm As Form) As Boolean

        Public MustOverride Function ChangeAdminPassword(ByVal oldPassword As String, ByVal newPassword As String, ByVal parentForm As Form) As Boolean

        Public MustOverride Function GetDeviceDateTime(ByVal password As String, ByVal parentForm As Form, ByRef outDateTime As DateTime, ByRef outTimeZone As String) As Boolean

        Public MustOverride Function ChangeDeviceDateTime(ByVal password As String, ByVal parentForm As Form, ByVal _SetToLocalPc As Boolean, ByVal _DateTime As DateTime, ByVal _TimeZone As String) As Boolean


        Public ReadOnly Property TargetDeviceKeyCollection() As CDeviceKeyCollection
            Get
                Return GetTargetKeyCollectionImpl.Copy
            End Get
        End Property

        ''' <summary>
        ''' The base returns Nothing here and in the three bulk-copy task getters; only an override
        ''' supplies a real task.
        ''' </summary>
        Public Overridable Function GetConfirmAdminWithoutGuiTask() As IExecutableTask
            Return Nothing
        End Function

        Public Overridable Function GetBulkCopySourceDeviceLoadTask(ByVal _logFileName As String) As IExecutableTask
            Return Nothing
        End Function

        Public Overridable Function GetBulkCopyDestinationConfirm(ByVal _logFileName As String) As IExecutableTask
            Return Nothing
        End Function

        Public Overridable Function GetBulkCopyWriteTask(ByVal _device As CDevice, ByVal _logFileName As String) As IExecutableTask
            Return Nothing
        End Function
        '
        'add start PSDA v3.2.0 GUI-78 , function button  test 
        ' check if allow to use the function .
        ' return true if allow
        ' eles return false
        Public Overridable Function CanOperateFunction(ByVal _func As CEnumDefine.EFunction, ByVal sysOid As String) As Boolean
            ' By default the two bulk maintenance functions for root certificates and config files
            ' are refused and every other function is allowed. sysOid is ignored here, so
            ' overrides can vary the answer per device.
            If _func = CEnumDefine.EFunction.RootCertificateBulkMaintenance Then Return False
            If _func = CEnumDefine.EFunction.BulkConfigFile Then Return False

            Return True
        End Function
        'add end PSDA v3.2.0 GUI-78 , function button  test 
#End Region

        Public ReadOnly Property AppOptionInfo() As CAppOption
            Get
                ' Reads the option file through CAppOption.CreateInstance on each access; the copy
                ' keeps the file name, so calling Save on it writes back to AppOptionFileName.
                Return CAppOption.CreateInstance(AppOptionFileName).Copy()
            End Get
        End Property


        'add start totalimage , put them into the products will update it when setup the products.
        'add v3.2.0 GUI-259
        Public Overridable ReadOnly Property CanLocalFileManagment() As Boolean
            Get
                Return True
            End Get
        End Property
        'add v3.5
        Public Overridable ReadOnly Property CanLocalFileManagmentFromBackupFile As Boolean
            Get
                Return True
            End Get
        End Property
        'add v3.2.0 GUI-172 , to replace child
        Public Overridable Function GetReplaceTargetKeyCollection() As CDeviceKeyCollection
            ' The default is an empty collection, meaning there are no replacement targets unless
            ' a subclass overrides this.
            Return New CDeviceKeyCollection
        End Function
        'add v3.2.0 GUI-172 , to replace child
        Public Overridable Function CanOperateFunctionEx(ByVal _func As CEnumDefine.EFunction, ByVal sysOid As String) As Boolean
            ' Unlike CanOperateFunction, the base answer here is False for every function.
            Return False
        End Function
    End Class
End Namespace
