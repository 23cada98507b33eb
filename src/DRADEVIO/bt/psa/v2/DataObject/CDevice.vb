Namespace DRADEVIO.bt.psa.v2.DataObject
    ''' <summary>
    ''' Device data in the V2 format (AbstractDevicePlugin.ConvertToV2DataFormat).
    ''' </summary>
    Public Class CDevice
        Implements IDevice
    End Class
End Namespace
