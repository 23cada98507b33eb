Namespace DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
    ''' <summary>
    ''' The enums of a backup. Member names are those of InterfaceDefine's CEnumDefine, which the
    ''' conversion to a backup maps by name.
    ''' </summary>
    Public Class CEnumDefine
        Public Enum ELoadOption
            FromDevice = 0
            FromFile = 1
        End Enum

        Public Enum EFunction
            BasicInfo = 0
            Administrator
            Authentication
            Address
            Box
            HddBackup
            FontDownload
            ChangePassword
            ChangeDateTime
            ClearNetworkSetting
            BulkCopy
            AddressBulkMaintenance
            UserBulkMaintenance
            TrackBulkMaintenance
            RootCertificateBulkMaintenance
            BulkConfigFile
        End Enum
    End Class
End Namespace
