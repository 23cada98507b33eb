' Holds a list of device management entries, gives each one a key index, and loads and saves the
' whole list as an AES-encrypted XML file. Add gives a new entry the largest existing KeyIndex
' plus one. AddForKeepIndex and Copy keep the indexes already set, and lookups, updates and
' removals by KeyIndex search the list through Item. CreateInstance reads the file using the key
' from KeyControl and records the path, which Save later writes back to. Save blanks any
' credentials that an entry's flags say not to keep, writes the file, and then restores them from
' three arrays that the two private helpers share.
Imports System.Xml.Serialization
Imports DRADEVIO.bt.psa.v2.Library.FileUtility
Imports DRADEVIO.bt.psa.v2.Library.Crypto
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    Public Class CDeviceManagementInfoCollection
        Inherits CollectionBase

        ''' <summary>
        ''' Path that Save writes to. The path constructor or CreateInstance sets it; the
        ''' parameterless constructor leaves it Nothing.
        ''' </summary>
        Protected deviceListFilePath As String

#Region "#0412 password save"
        ''' <summary>
        ''' Copies of each entry's admin password and Open API user name and password, stored by
        ''' list position. clearPassword fills them and restorePassword reads them back at the same
        ''' positions.
        ''' </summary>
        Private m_password As String()
        Private m_OapUser As String()
        Private m_OapPass As String()
#End Region

        Public Sub New()
        End Sub

        Default Public Property Item(ByVal index As Integer) As CDeviceManagementInfo
            Get
                Return CType(list(index), CDeviceManagementInfo)
            End Get
            Set(ByVal value As CDeviceManagementInfo)
                list(index) = value
            End Set
        End Property
        ''' <summary>
        ''' Linear search by KeyIndex that returns a copy of the first match, so changing the result
        ''' does not change the stored entry; write it back with Update. Returns Nothing when no
        ''' entry matches.
        ''' </summary>
        Public ReadOnly Property ItemByKeyIndex(ByVal keyIndex As Integer) As CDeviceManagementInfo
            Get
                For index As Integer = 0 To Count - 1
                    If Item(index).KeyIndex = keyIndex Then
                        Return Item(index).Copy()
                    End If
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Overwrites any KeyIndex the caller set. Example: existing keys 0, 3, 1 give maxIndex 3,
        ''' so the new entry gets 4. On an empty list maxIndex stays -1 and the first entry gets 0.
        ''' Returns the list position, not the key.
        ''' </summary>
        Public Function Add(ByVal value As CDeviceManagementInfo) As Integer
            Dim maxIndex As Integer = -1
            For index As Integer = 0 To Count - 1
                If Item(index).KeyIndex > maxIndex Then
                    maxIndex = Item(index).KeyIndex
                End If
            Next
            Dim newIndex As Integer = maxIndex + 1
            value.KeyIndex = newIndex
            Return list.Add(value)
        End Function

        ''' <summary>
        ''' Keeps the caller's KeyIndex unchanged, so nothing here prevents two entries from sharing
        ''' a key.
        ''' </summary>
        Public Function AddForKeepIndex(ByVal value As CDeviceManagementInfo) As Integer
            Return list.Add(value)
        End Function

        Public Function IndexOf(ByVal value As CDeviceManagementInfo) As Integer
            Return list.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CDeviceManagementInfo)
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CDeviceManagementInfo)
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CDeviceManagementInfo) As Boolean
            Return list.Contains(value)
        End Function

        ''' <summary>
        ''' Deep copy that goes through each entry's Copy and keeps the key indexes. The copy's
        ''' deviceListFilePath is left unset.
        ''' </summary>
        Public Function Copy() As CDeviceManagementInfoCollection
            Dim objInfo As New CDeviceManagementInfoCollection()
            For index As Integer = 0 To Count - 1
                objInfo.AddForKeepIndex(Item(index).Copy())
            Next
            Return objInfo
        End Function

        ''' <summary>
        ''' Compares position by position, so the same entries in a different order count as
        ''' unequal.
        ''' </summary>
        Public Overloads Function Equals(ByVal objInfo As CDeviceManagementInfoCollection) As Boolean

            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function

        ''' <param name="_path">保存先のフルパス</param>
        Public Sub New(ByVal _path As String)
            deviceListFilePath = _path
        End Sub

        ''' <param name="_target">対象機器</param>
        Public Function Update(ByVal _target As CDeviceManagementInfo) As Boolean
            For i As Integer = 0 To Count - 1
                If Item(i).KeyIndex = _target.KeyIndex Then
                    Item(i) = _target.Copy
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' クラス内容をXmlファイルから読み込み
        ''' </summary>
        ''' <param name="_filePath">対象のコレクションが保存されたXmlのフルパス</param>
        Public Overloads Shared Function CreateInstance(ByVal _filePath As String, Optional ByVal onlyManagementTarget As Boolean = False) As CDeviceManagementInfoCollection
            Dim devList As New CDeviceManagementInfoCollection

            ' When the file is missing, the empty list created above is returned with the path
            ' set, so the first Save creates the file.
            If System.IO.File.Exists(_filePath) Then
                Dim _cryptokey As String = KeyControl.GetCryptoKey
                ' A missing or empty key returns Nothing rather than an empty list, so callers
                ' must handle Nothing.
                If _cryptokey Is Nothing OrElse _cryptokey.Equals("") Then
                    Return Nothing
                End If
                devList = CType(CXmlUtility.LoadFromFileWithAES(_filePath, GetType(CDeviceManagementInfoCollection), _cryptokey, ""), CDeviceManagementInfoCollection)
            End If
            ' The load call can produce Nothing; in that case an empty list takes its place.
            If devList Is Nothing Then
                devList = New CDeviceManagementInfoCollection
            End If

            ' Set after loading so that Save writes back to the file that was just read.
            devList.deviceListFilePath = _filePath

            If onlyManagementTarget Then
                'show=falseのオブジェクトは無視する
                For idx As Integer = devList.Count - 1 To 0 Step -1
                    If Not devList.Item(idx).ShowOnList Then
                        devList.RemoveAt(idx)
                    End If
                Next
            End If

            Return devList
        End Function

        ''' <summary>
        ''' Collects the addresses already in use that begin with "00.00.00.", then gives the target
        ''' the first free address from 00.00.00.00.00.01 to .FF, with the number in two hex digits
        ''' (i = 10 gives "0A"). If all 255 are taken, the target keeps its address. The target is
        ''' not added to the list.
        ''' </summary>
        Public Sub UpdateDummyMacAddress(ByVal target As CDeviceManagementInfo)
            Dim usedList As New ArrayList
            For Each devInfo As CDeviceManagementInfo In List
                If devInfo.MacAddress.StartsWith("00.00.00.") Then
                    usedList.Add(devInfo.MacAddress)
                End If
            Next
            Dim newAddress As String
            For i As Integer = 1 To 255
                newAddress = "00.00.00.00.00." + i.ToString("X2")
                If Not usedList.Contains(newAddress) Then
                    target.MacAddress = newAddress
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' クラス内容をXmlファイルに書き込み
        ''' </summary>
        Public Function Save() As Boolean
            ' Credentials are cleared before writing so that unkept values do not reach the file.
            ' Finally restores them even when the write throws, and any exception becomes a False
            ' result.
            Try
                clearPassword()
                Dim _cryptokey As String = KeyControl.GetCryptoKey
                CXmlUtility.SaveWithAES(deviceListFilePath, Me, _cryptokey, "")
                Return True
            Catch ex As Exception
                Return False
            Finally
                restorePassword()
            End Try
        End Function

#Region "#0412 password save"
        ''' <summary>
        ''' Records all three credential values for every entry before blanking any of them, so
        ''' restorePassword can put back the originals. ReDim(Count - 1) makes Count slots, or none
        ''' when the list is empty.
        ''' </summary>
        Private Sub clearPassword()
            ReDim m_password(Count - 1)
            ReDim m_OapUser(Count - 1)
            ReDim m_OapPass(Count - 1)
            For i As Integer = 0 To Count - 1
                m_password(i) = Item(i).AdminInfo.Password
                m_OapUser(i) = Item(i).OpenApiInfo.OpenApiUserName
                m_OapPass(i) = Item(i).OpenApiInfo.OpenApiPassword
                If Not Item(i).AdminInfo.SavePassword Then
                    Item(i).AdminInfo.Password = ""
                End If
                If Not Item(i).OpenApiInfo.SaveOpenApiUserPassword Then
                    Item(i).OpenApiInfo.OpenApiUserName = ""
                    Item(i).OpenApiInfo.OpenApiPassword = ""
                End If
            Next
        End Sub
        Private Sub restorePassword()
            ' Skips the restore if the entry count has changed since the snapshot, because the
            ' stored positions would no longer line up with the entries.
            If Count <> m_password.Length Then
                Return
            End If
            For i As Integer = 0 To Count - 1
                Item(i).AdminInfo.Password = m_password(i)
                Item(i).OpenApiInfo.OpenApiUserName = m_OapUser(i)
                Item(i).OpenApiInfo.OpenApiPassword = m_OapPass(i)
            Next
            ' ReDim to -1 leaves empty arrays, so the held credentials are dropped after they are
            ' restored.
            ReDim m_password(-1)
            ReDim m_OapUser(-1)
            ReDim m_OapPass(-1)
        End Sub
#End Region

        ''' <summary>
        ''' 選択機器カウント
        ''' </summary>
        ''' <returns>選択機器数</returns>
        Public Function SelectecCount1() As Integer
            Dim ret As Integer = 0
            For i As Integer = 0 To Me.Count - 1 Step 1
                If Me.Item(i).IsSelected1 Then
                    ret += 1
                End If
            Next
            Return ret
        End Function
        ''' <summary>
        ''' 選択機器カウント
        ''' </summary>
        ''' <returns>選択機器数</returns>
        Public Function SelectecCount2() As Integer
            Dim ret As Integer = 0
            For i As Integer = 0 To Me.Count - 1 Step 1
                If Me.Item(i).IsSelected2 Then
                    ret += 1
                End If
            Next
            Return ret
        End Function
        ''' <summary>
        ''' Removes only the first entry whose KeyIndex equals value's, which need not be the same
        ''' object. Does nothing if no key matches.
        ''' </summary>
        Public Sub RemoveByKeyIndex(ByVal value As CDeviceManagementInfo)
            For index As Integer = 0 To Count - 1
                If Item(index).KeyIndex = value.KeyIndex Then
                    Me.RemoveAt(index)
                    Return
                End If
            Next
        End Sub


        ''' <summary>
        ''' Clears only the first selection flag; ClearSelect2 clears the second.
        ''' </summary>
        Public Sub ClearSelect1()
            For index As Integer = 0 To Count - 1
                Item(index).IsSelected1 = False
            Next
        End Sub
        Public Sub ClearSelect2()
            For index As Integer = 0 To Count - 1
                Item(index).IsSelected2 = False
            Next
        End Sub

    End Class

End Namespace
