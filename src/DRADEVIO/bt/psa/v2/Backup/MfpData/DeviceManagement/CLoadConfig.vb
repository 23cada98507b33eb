Namespace DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
    ''' <summary>
    ''' A backed-up load setting for one function.
    ''' </summary>
    Public Class CLoadConfig
        ''' <summary>
        ''' Defaults to the 0 members of both enums, BasicInfo and FromDevice.
        ''' </summary>
        Public Property FunctionKind() As CEnumDefine.EFunction = CEnumDefine.EFunction.BasicInfo
        Public Property CanOperate() As Boolean
        Public Property DoLoad() As Boolean
        Public Property DoWrite() As Boolean
        ''' <summary>
        ''' Holds DateTime.MinValue until it is set.
        ''' </summary>
        Public Property LastAccessDate() As DateTime
        Public Property LoadOption() As CEnumDefine.ELoadOption = CEnumDefine.ELoadOption.FromDevice
    End Class

    ''' <summary>
    ''' A typed wrapper over CollectionBase, like CAccessPermissionCollection, but with no Copy.
    ''' </summary>
    Public Class CLoadConfigCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CLoadConfig
            Get
                Return CType(List(index), CLoadConfig)
            End Get
            Set(ByVal value As CLoadConfig)
                List(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the index of the added item.
        ''' </summary>
        Public Function Add(ByVal value As CLoadConfig) As Integer
            Return List.Add(value)
        End Function
    End Class
End Namespace
