' Declares two Disable/Enable status enums inside a class that is visible only within this
' assembly.
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
    Class OtherFunctionInterface
        Public Enum BioStatus
            Disable
            Enable
        End Enum
        Public Enum FeliCaStatus
            Disable
            Enable
        End Enum
    End Class

End Namespace
