Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceOption
    ''' <summary>
    ''' NOTE: All virtual method just for the extra support. If the interface change, please update the PluginInterface
    ''' </summary>
    ''' <remarks></remarks>
    Public Class COptionInterface
        ''' <summary>
        ''' Disable is 0 and Enable is 1. This is a separate type from
        ''' OtherFunctionInterface.FeliCaStatus.
        ''' </summary>
        Public Enum FeliCaStatus
            Disable
            Enable
        End Enum
    End Class
End Namespace
