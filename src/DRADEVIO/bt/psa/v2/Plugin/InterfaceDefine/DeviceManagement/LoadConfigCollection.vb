' Describes per-function load settings and a typed list of them. A new CLoadConfig has loading on,
' writing off, FromDevice as its load source, and an access date equal to a shared initial value.
' IsNoAccess on an item compares that date with the initial value; on the collection it is True
' only when every item is still unaccessed. Copy and Equals work field by field, and the
' collection versions apply them item by item in order.
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    Public Class CLoadConfig
        ''' <summary>
        ''' Never assigned in the shown code, so it keeps the default DateTime value. New configs
        ''' start with this value, and IsNoAccess tests against it.
        ''' </summary>
        Private Shared INITIAL_ACCESSDATE As DateTime


        Public Property FunctionKind() As CEnumDefine.EFunction

        Public Property CanOperate() As Boolean
        Public Property LastAccessDate() As DateTime
        Public Property DoLoad() As Boolean
        Public Property DoWrite() As Boolean
        Public Sub New()
            FunctionKind = CEnumDefine.EFunction.BasicInfo
            CanOperate = True
            LastAccessDate = INITIAL_ACCESSDATE
            DoLoad = True
            DoWrite = False
            LoadOption = CEnumDefine.ELoadOption.FromDevice
        End Sub
        ''' <summary>
        ''' Declared after the constructor but still set by it, with FromDevice as the starting
        ''' value.
        ''' </summary>
        Property LoadOption() As CEnumDefine.ELoadOption

        ''' <summary>
        ''' インスタンスのコピーを作成します。
        ''' </summary>
        ''' <returns>コピーされたインスタンス</returns>
        Public Function Copy() As CLoadConfig
            Dim copyParam As New CLoadConfig()
            With copyParam
                .FunctionKind = FunctionKind
                .CanOperate = CanOperate
                .LastAccessDate = LastAccessDate
                .DoLoad = DoLoad
                .DoWrite = DoWrite
                .LoadOption = LoadOption
            End With
            Return copyParam
        End Function
        ''' <summary>
        ''' CLoadConfigクラスの値を比較します。
        ''' </summary>
        ''' <param name="objInfo">比較するCLoadConfigクラス</param>
        ''' <returns>等しい場合 true </returns>
        Public Overloads Function Equals(ByVal objInfo As CLoadConfig) As Boolean
            With objInfo
                If Not FunctionKind.Equals(.FunctionKind) Then Return False
                If Not CanOperate.Equals(.CanOperate) Then Return False
                If Not LastAccessDate.Equals(.LastAccessDate) Then Return False
                If Not DoLoad.Equals(.DoLoad) Then Return False
                If Not DoWrite.Equals(.DoWrite) Then Return False
                If Not LoadOption.Equals(.LoadOption) Then Return False
            End With
            Return True
        End Function

        ''' <summary>
        ''' Runs the parameterless constructor for all defaults first, then replaces only
        ''' FunctionKind.
        ''' </summary>
        Public Sub New(ByVal _FunctionKind As CEnumDefine.EFunction)
            Me.New()
            FunctionKind = _FunctionKind
        End Sub
        ''' <summary>
        ''' True while LastAccessDate still equals the initial value, meaning nothing has set it
        ''' since construction.
        ''' </summary>
        Public Function IsNoAccess() As Boolean
            If Me.LastAccessDate.Equals(INITIAL_ACCESSDATE) Then
                Return True
            End If
            Return False
        End Function
    End Class
    Public Class CLoadConfigCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CLoadConfig
            Get
                Return CType(list(index), CLoadConfig)
            End Get
            Set(ByVal value As CLoadConfig)
                list(index) = value
            End Set
        End Property
        Public Function Add(ByVal value As CLoadConfig) As Integer
            Return list.Add(value)
        End Function
        Public Function IndexOf(ByVal value As CLoadConfig) As Integer
            Return list.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CLoadConfig)
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CLoadConfig)
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CLoadConfig) As Boolean
            Return list.Contains(value)
        End Function

        ''' <summary>
        ''' Deep copy that goes through each item's Copy, keeping the order.
        ''' </summary>
        Public Function Copy() As CLoadConfigCollection
            Dim objInfo As New CLoadConfigCollection()
            For index As Integer = 0 To Count - 1
                objInfo.Add(Item(index).Copy())
            Next
            Return objInfo
        End Function

        ''' <summary>
        ''' CLoadConfigCollectionクラスの値を比較します。
        ''' </summary>
        ''' <param name="objInfo">比較するCLoadConfigCollectionクラス</param>
        ''' <returns>等しい場合 true </returns>
        Public Overloads Function Equals(ByVal objInfo As CLoadConfigCollection) As Boolean

            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Returns the stored item itself, not a copy, so changes to it affect the collection.
        ''' Returns the first match, or Nothing if no item has that function.
        ''' </summary>
        Public ReadOnly Property ItemByFunction(ByVal func As CEnumDefine.EFunction) As CLoadConfig
            Get
                Dim ret As CLoadConfig = Nothing
                For idx As Integer = 0 To Count - 1 Step 1
                    If Me.Item(idx).FunctionKind = func Then
                        ret = Me.Item(idx)
                        Exit For
                    End If
                Next
                Return ret
            End Get
        End Property
        ''' <summary>
        ''' True only if every item is unaccessed; an empty collection also returns True.
        ''' </summary>
        Public Function IsNoAccess() As Boolean
            For idx As Integer = 0 To Count - 1 Step 1
                If Not Me.Item(idx).IsNoAccess Then
                    Return False
                End If
            Next
            Return True
        End Function
    End Class

End Namespace
