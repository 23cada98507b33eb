' Defines the shared function and state enums, plus the small permission and administrator records
' that travel with device management data. Each record and the permission collection offer Copy,
' which builds new objects item by item, and a typed Equals that compares field values. The
' collection can also be read and updated by function kind, which is how a single permission is
' looked up or replaced.
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine

    ''' <summary>
    ''' Enumlate'
    ''' </summary>
    Public Class CEnumDefine
        Public Enum EFunctionState
            Enable = 0
            NotSupport = 1
            NoPermission = 2
        End Enum

        '20100126 ADD START
        Public Enum ELoadOption
            FromDevice = 0 'load from device
            FromFile = 1 'load from file.
        End Enum
        '20100126 ADD END

        Public Enum EFunction
            ''' <summary>
            ''' The later members take implicit consecutive values, from BasicInfo 0 up to
            ''' BulkConfigFile 15, so inserting a member shifts the numbers of every member after
            ''' it.
            ''' </summary>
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

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    Public Class CAccessPermission
#Region "Property"
        ''' <summary>
        ''' A new permission defaults to BasicInfo with no permission granted.
        ''' </summary>
        Private myFunctionKind As CEnumDefine.EFunction = CEnumDefine.EFunction.BasicInfo
        Public Property FunctionKind() As CEnumDefine.EFunction
            Get
                Return myFunctionKind
            End Get
            Set(ByVal Value As CEnumDefine.EFunction)
                myFunctionKind = Value
            End Set
        End Property
        Private myHavePermission As Boolean = False
        Public Property HavePermission() As Boolean
            Get
                Return myHavePermission
            End Get
            Set(ByVal Value As Boolean)
                myHavePermission = Value
            End Set
        End Property
#End Region

        Public Sub New()

        End Sub
        Public Function Copy() As CAccessPermission
            Dim NewObj As New CAccessPermission
            With NewObj
                .FunctionKind = FunctionKind
                .HavePermission = HavePermission
            End With
            Return NewObj
        End Function

        ''' <summary>
        ''' A typed overload that compares both fields by value. Collection methods such as
        ''' Contains, IndexOf and Remove go through Object.Equals instead, so they still match by
        ''' reference.
        ''' </summary>
        Public Function Equals(ByVal objInfo As CAccessPermission) As Boolean
            '==========================================================

            If FunctionKind <> objInfo.FunctionKind Then Return False
            If HavePermission.Equals(objInfo.HavePermission) = False Then Return False

            '==========================================================
            Return True
        End Function

        ''' <summary>
        ''' Sets the fields directly, which is the same as calling New and then both property
        ''' setters.
        ''' </summary>
        Public Sub New(ByVal _Function As CEnumDefine.EFunction, ByVal _permission As Boolean)
            myFunctionKind = _Function
            myHavePermission = _permission
        End Sub
    End Class

    ''' <summary>
    ''' now support 
    '''   - Insert
    '''   - Remove 
    '''   - Search 
    '''   - Copy
    '''   - Equals
    ''' </summary>
    Public Class CAccessPermissionCollection
        Inherits System.Collections.CollectionBase
        Public Sub New()
            MyBase.New()
        End Sub
#Region "Property" 
        Default Public Property Item(ByVal index As Integer) As CAccessPermission
            Get
                Return CType(List(index), CAccessPermission)
            End Get
            Set(ByVal Value As CAccessPermission)
                ' The setter stores the given object as is, without copying, unlike the setter of
                ' ItemByFunction.
                list(index) = Value
            End Set
        End Property
#End Region

#Region "Method" 
        Public Function Add(ByVal value As CAccessPermission) As Integer
            Return (List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CAccessPermission) As Integer
            Return (List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CAccessPermission)
            List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CAccessPermission)
            List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CAccessPermission) As Boolean
            Return (List.Contains(value))
        End Function

        Public Function Copy() As CAccessPermissionCollection
            Dim NewObj As New CAccessPermissionCollection
            '==========================================================
            For i As Integer = 0 To Count - 1
                ' Each entry is copied, so changes to the copy's items never reach the original
                ' collection.
                NewObj.Add(Item(i).Copy())
            Next
            '==========================================================
            Return NewObj
        End Function

        Public Function Equals(ByVal objInfo As CAccessPermissionCollection) As Boolean
            ' The comparison is positional, so the same permissions in a different order count as
            ' unequal; Nothing is never equal.
            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False

            '==========================================================
            For i As Integer = 0 To Count - 1
                If objInfo.Item(i).Equals(Item(i)) = False Then Return False
            Next
            '==========================================================
            Return True
        End Function
        Public Property ItemByFunction(ByVal _Function As CEnumDefine.EFunction) As CAccessPermission
            Get
                ' Returns the first entry with the given function kind, or Nothing when none
                ' matches.
                For i As Integer = 0 To Count - 1
                    If Item(i).FunctionKind = _Function Then
                        Return Item(i)
                    End If
                Next
                Return Nothing
            End Get
            Set(ByVal Value As CAccessPermission)
                ' Every entry with a matching kind is replaced by its own copy of Value. If no
                ' entry matches, nothing is added.
                For i As Integer = 0 To Count - 1
                    If Item(i).FunctionKind = Value.FunctionKind Then
                        Item(i) = Value.Copy()
                    End If
                Next
            End Set
        End Property
#End Region
    End Class
    Public Class CAdminInfo
        Private mySavePassword As Boolean = False
        Public Property SavePassword() As Boolean
            Get
                Return mySavePassword
            End Get
            Set(ByVal Value As Boolean)
                mySavePassword = Value
            End Set
        End Property
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so Equals can call Password.Equals on a
        ''' freshly created instance.
        ''' </summary>
        Private myPassword As String = ""
        Public Property Password() As String
            Get
                Return myPassword
            End Get
            Set(ByVal Value As String)
                myPassword = Value
            End Set
        End Property
#Region "Method" 
        Public Sub New()

        End Sub
        Public Function Copy() As CAdminInfo
            Dim NewObj As New CAdminInfo
            With NewObj
                .SavePassword = SavePassword
                .Password = Password
            End With
            Return NewObj
        End Function

        Public Function Equals(ByVal objInfo As CAdminInfo) As Boolean
            '==========================================================

            If SavePassword.Equals(objInfo.SavePassword) = False Then Return False

            ' Password comparison is ordinal and case-sensitive.
            If Password.Equals(objInfo.Password) = False Then Return False

            '==========================================================
            Return True
        End Function
#End Region
    End Class
End Namespace
