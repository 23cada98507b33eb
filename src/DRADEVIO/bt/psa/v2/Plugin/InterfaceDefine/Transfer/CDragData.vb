' Holds data carried by a drag-and-drop transfer: its data and device kind, a raw payload and a
' converted payload, and a list of ICopyPastable items keyed by VersionKey. AddData appends to the
' list, GetData and ContainsData scan it in order for a matching key, and ClearData empties it.
' GetObjectData writes only the type into the serialization info and no field values.
Imports System.Runtime.Serialization


Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement


Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Transfer

    '<summary>
    ' Transferとして扱うオブジェクト情報取得クラス
    '<summary>
    <Serializable()> _
    Public Class CDragData
        Implements ISerializable

        Public Enum ETransferDeviceType
            Phase1
            Phase2
            TigrisPhase1
        End Enum

        Public Enum ETransferDataType
            None
            User
            Track
            Abbr
        End Enum

        Public DeviceManagementInfo As CDeviceManagementInfo

        '<summary>
        ' Dataタイプ
        '<summary>
        Public DataType As ETransferDataType = ETransferDataType.None

        '<summary>
        'デバイスタイプ
        '<summary>
        Public DeviceType As ETransferDeviceType = ETransferDeviceType.Phase2

        '<summary>
        'V2用Data
        '<summary>
        Public V2Data As Object

        '<summary>
        'V2用Dataをプラグインネイティブ対応に直した後のData
        '<summary>
        Public PluginNativeData As Object

        '<summary>
        ' データ情報設定配列
        '<summary>
        Public DataList As ICopyPastable()

        '<summary>
        '引数で渡されたオブジェクトを登録する
        '<param name="source">登録するオブジェクト</param>
        '<summary>
        Public Sub AddData(ByVal source As ICopyPastable)
            ' A Nothing list is first replaced by an empty array, so the ReDim below gives a
            ' one-element array for the first item.
            If DataList Is Nothing Then
                DataList = New ICopyPastable() {}
            End If

            ' ReDim Preserve to the current Length grows the array by one slot and keeps the
            ' existing items. For example, Length 2 becomes 3, and the new item is stored at index
            ' 2.
            ReDim Preserve DataList(DataList.Length)

            DataList(DataList.Length - 1) = source
        End Sub

        '<summary>
        'データをクリア
        '<summary>
        Public Sub ClearData()
            If Not (DataList Is Nothing) Then
                Dim obj As ICopyPastable
                For Each obj In DataList
                    obj = Nothing
                Next
            End If

            ' Leaves an empty array rather than Nothing, so later AddData calls and searches see
            ' zero items.
            DataList = New ICopyPastable() {}
        End Sub

        '<summary>
        '引数で渡されたバージョンキーでオブジェクトを取得する
        '<param name="versionKey">取得するバージョンキー</param>
        '<returns>取得したオブジェクト</returns>
        '<summary>
        Public Function GetData(ByVal versionKey As String) As ICopyPastable
            If DataList Is Nothing Then
                Return Nothing
            End If

            Dim obj As ICopyPastable
            For Each obj In DataList
                ' Nothing entries are skipped. The first item whose VersionKey equals the argument
                ' is returned, so any later duplicates are never reached.
                If Not (obj Is Nothing) AndAlso obj.VersionKey().Equals(versionKey) Then
                    Return obj
                End If
            Next

            Return Nothing
        End Function

        '<summary>
        '引数で渡されたバージョンキーのオブジェクトを持っているかを確認する
        '<param name="versionKey">確認するバージョンキー</param>
        '<returns>持っているかの結果</returns>
        '<summary>
        Public Function ContainsData(ByVal versionKey As String) As Boolean
            If DataList Is Nothing Then
                Return False
            End If

            Dim obj As ICopyPastable
            For Each obj In DataList
                ' Uses the same match rule as GetData, so this is True exactly when GetData would
                ' return an item.
                If Not (obj Is Nothing) AndAlso obj.VersionKey().Equals(versionKey) Then
                    Return True
                End If
            Next

            Return False
        End Function

        '<summary>
        ' シリアライズ用処理実装
        '<summary>
        Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
            ' No AddValue calls follow, so none of the public fields are written into the
            ' serialization info.
            info.SetType(GetType(CDragData))
        End Sub

    End Class

End Namespace
