' Declares what a device view exposes: a readable and writable integer KeyIndex and a read-only
' Boolean CloseCancel.
Imports System.Windows.Forms
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
Public Interface IDeviceView
    Property KeyIndex() As Integer
    ReadOnly Property CloseCancel() As Boolean
End Interface

End Namespace
