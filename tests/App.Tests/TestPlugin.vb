Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine

''' <summary>
''' A device plug-in as small as the tests need: Box is not supported, BulkConfigFile is.
''' </summary>
Public Class TestPlugin
    Inherits AbstractDevicePlugin

    ''' <summary>
    ''' CanOperateFunction adds each sysoid it is asked with here. FunctionStatusTests checks every
    ''' value and counts the calls.
    ''' </summary>
    Public AskedSysOids As New List(Of String)

    Public Overrides Function CanOperateFunction(ByVal _func As CEnumDefine.EFunction, ByVal sysOid As String) As Boolean
        AskedSysOids.Add(sysOid)
        ' Refuses Box; every other function gets whatever the base class answers.
        Return _func <> CEnumDefine.EFunction.Box AndAlso MyBase.CanOperateFunction(_func, sysOid)
    End Function

    Public Overrides Function CanOperateFunctionEx(ByVal _func As CEnumDefine.EFunction, ByVal sysOid As String) As Boolean
        ' Allows only BulkConfigFile, whatever the sysoid.
        Return _func = CEnumDefine.EFunction.BulkConfigFile
    End Function

    ''' <summary>
    ''' Lets tests call NotifyProgress, which reaches the host through OnProgress.
    ''' </summary>
    Public Sub ReportProgress(ByVal percentage As Integer)
        NotifyProgress(percentage)
    End Sub

    ''' <summary>
    ''' Returns an empty CDevice without reading the file or using the key.
    ''' </summary>
    Public Overrides Function ConvertToV2DataFormat(ByVal fileName As String, ByVal cryptoKey As String) As CDevice
        Return New CDevice
    End Function

    Public Overrides Function SetMarketAreaDataSource(ByVal _targetCombobox As ComboBox) As ArrayList
        ' Overrides the tests do not use throw NotImplementedException, so a test that reached one
        ' would fail at once.
        Throw New NotImplementedException()
    End Function

    Protected Overrides Function GetTargetKeyCollectionImpl() As CDeviceKeyCollection
        Throw New NotImplementedException()
    End Function

    Public Overrides Function SaveLocalFile(ByVal loadFilename As String, ByVal loadCryptoKey As String, ByVal saveFileName As String, ByVal saveCryptoKey As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Protected Overrides Function GetDeviceInfoFormImpl() As Form
        Throw New NotImplementedException()
    End Function

    Public Overrides Function ConfirmAdmin(ByVal password As String, ByVal parentForm As Form) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overrides Function ChangeAdminPassword(ByVal oldPassword As String, ByVal newPassword As String, ByVal parentForm As Form) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overrides Function GetDeviceDateTime(ByVal password As String, ByVal parentForm As Form, ByRef outDateTime As Date, ByRef outTimeZone As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overrides Function ChangeDeviceDateTime(ByVal password As String, ByVal parentForm As Form, ByVal _SetToLocalPc As Boolean, ByVal _DateTime As Date, ByVal _TimeZone As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Class

''' <summary>
''' A fresh folder under the system's temporary folder, removed afterwards.
''' </summary>
Public Class TempFolder
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format (32 hex digits, no hyphens) makes the folder name unique for each
    ''' instance.
    ''' </summary>
    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The folder is created at construction, so files can be written at once.
        IO.Directory.CreateDirectory(Path)
    End Sub

    ''' <summary>
    ''' File only builds a path inside the folder; it does not create the file.
    ''' </summary>
    Public Function File(ByVal name As String) As String
        Return IO.Path.Combine(Path, name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete also removes any files a test left behind.
        IO.Directory.Delete(Path, True)
    End Sub
End Class
