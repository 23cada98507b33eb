Namespace DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
    ''' <summary>
    ''' A backed-up permission for one function.
    ''' </summary>
    Public Class CAccessPermission
        ''' <summary>
        ''' Defaults to BasicInfo, the enum's 0 member, with no permission, so a new entry grants
        ''' nothing.
        ''' </summary>
        Public Property FunctionKind() As CEnumDefine.EFunction = CEnumDefine.EFunction.BasicInfo
        Public Property HavePermission() As Boolean = False
    End Class

    Public Class CAccessPermissionCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CAccessPermission
            Get
                ' The cast gives back the type that Add and the setter put into CollectionBase's
                ' untyped List.
                Return CType(List(index), CAccessPermission)
            End Get
            Set(ByVal value As CAccessPermission)
                List(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the index at which the item was placed, as IList.Add does.
        ''' </summary>
        Public Function Add(ByVal value As CAccessPermission) As Integer
            Return List.Add(value)
        End Function

        ''' <summary>
        ''' Deep copy, so edits to the copy leave this collection unchanged.
        ''' </summary>
        Public Function Copy() As CAccessPermissionCollection
            ' An empty collection gives an empty copy.
            Dim newObj As New CAccessPermissionCollection
            For index As Integer = 0 To Count - 1
                ' Each entry is rebuilt from its two values, so the copy holds new objects and
                ' shares none of this collection's entries.
                Dim ap As New CAccessPermission
                ap.FunctionKind = Item(index).FunctionKind
                ap.HavePermission = Item(index).HavePermission
                newObj.Add(ap)
            Next
            Return newObj
        End Function
    End Class
End Namespace
