Imports DRADEVIO.bt.psa.v2.DataObject
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
    ''' <summary>
    ''' Has no Equals override, so collection lookups match the same instance only. Two keys with
    ''' equal fields are distinct.
    ''' </summary>
    Public Class CDeviceKey
        Public SysObjectId As String
        Public FirmwareVersion As String
        Public DeviceDisplayName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal _SysObjectID As String, ByVal _FirmwareVersion As String, ByVal _DeviceDisplayName As String)
            MyBase.New()
            SysObjectId = _SysObjectID
            FirmwareVersion = _FirmwareVersion
            DeviceDisplayName = _DeviceDisplayName
        End Sub

        ''' <summary>
        ''' All fields are immutable strings, so copying the fields yields an independent key.
        ''' </summary>
        Public Function Copy() As CDeviceKey
            Dim newobj As New CDeviceKey
            newobj.SysObjectId = Me.SysObjectId
            newobj.FirmwareVersion = Me.FirmwareVersion
            newobj.DeviceDisplayName = Me.DeviceDisplayName
            Return newobj
        End Function
    End Class

    '20100813 ADD START
    Public Class CDeviceKeyCollection
        Inherits System.Collections.CollectionBase
        '
        ' Initializes a new instance of the CDeviceKeyCollection class.
        '
        Public Sub New()
            MyBase.New()
        End Sub

#Region " CDeviceKeyCollection Class Property Definitions "
        '
        ' Gets the item (CDeviceKey) in the specified index location.
        '
        Default Public Property Item(ByVal index As Integer) As CDeviceKey
            Get
                Return CType(Me.List(index), CDeviceKey)
            End Get
            Set(ByVal Value As CDeviceKey)
                Me.List(index) = Value
            End Set
        End Property
#End Region

#Region " CDeviceKeyCollection Class Function Definitions "
        '
        ' Adds an item to the end of the collection.
        '
        Public Function Add(ByVal value As CDeviceKey) As Integer
            Return (Me.List.Add(value))
        End Function

        '
        ' Determines the index of a specific item in the collection.
        '
        Public Function IndexOf(ByVal value As CDeviceKey) As Integer
            ' Returns -1 for a different instance, even one with identical field values.
            Return (Me.List.IndexOf(value))
        End Function

        '
        ' Inserts an item into the collection at the specified location.
        '
        Public Sub Insert(ByVal index As Integer, ByVal value As CDeviceKey)
            Me.List.Insert(index, value)
        End Sub

        '
        ' Removes a specific item from the collection.
        '
        Public Sub Remove(ByVal value As CDeviceKey)
            Me.List.Remove(value)
        End Sub

        '
        ' Determines whether the collection contains a specific item.
        '
        Public Function Contains(ByVal value As CDeviceKey) As Boolean
            Return (Me.List.Contains(value))
        End Function
#End Region

        ''' <summary>
        ''' Copies each key, so edits to the result leave this collection's keys unchanged. A
        ''' Nothing entry throws.
        ''' </summary>
        Public Function Copy() As CDeviceKeyCollection
            Dim newObject As New CDeviceKeyCollection
            For index As Integer = 0 To Me.Count - 1
                newObject.Add(Me.Item(index).Copy)
            Next
            Return newObject
        End Function
    End Class
    '20100813 ADD END
End Namespace
