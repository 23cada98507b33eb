' Declares the contract for a runnable device task: Execute runs it, three events report pausing,
' percentage progress and the end, and ErrorCode and ExecuteResult report the outcome. Other
' properties carry the parent form, the device, the device list, the management info and the log
' file name.
Imports System.Windows.Forms
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
Public Interface IExecutableTask

    ''' <summary>
    ''' NONE is explicitly 0, so the other members take the consecutive values 1 through 6.
    ''' </summary>
    Enum EErrorCode
        NONE = 0
        CONNECT
        LOGIN
        AUTH_NOT_NONE
        AUTH_NONE
        INTERUPTED
        OTHER
    End Enum

    Event PauseProgress(ByVal OnOff As Boolean)
    Event NextProgress(ByVal percent As Double)
    Event TaskEnd()

    Sub Execute()


    Property Parent() As Form
    Property ErrorCode() As EErrorCode
    Property Device() As CDevice
    Property DeviceDataList() As IDevice()

    Function GetDevice(ByVal key As String) As IDevice

    Property DeviceManagementInfo() As CDeviceManagementInfo

    Property LogFileName() As String

    ReadOnly Property ExecuteResult() As Boolean

End Interface

End Namespace
