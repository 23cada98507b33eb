Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    <XmlType(Namespace:="Plugin.InterfaceDefine.DeviceManagement")> _
    Public Class CSuperRestoreInfo

        Public Property Enable() As Boolean
        Public Property FileName() As String

        Public Sub New()
            Enable = False
            ' FileName starts as an empty string rather than Nothing, so Equals can call
            ' FileName.Equals on a fresh instance without throwing.
            FileName = ""
        End Sub

        Public Function Copy() As CSuperRestoreInfo
            Dim copyParam As New CSuperRestoreInfo
            With copyParam
                .Enable = Me.Enable
                .FileName = Me.FileName
            End With
            Return copyParam
        End Function
        Public Overloads Function Equals(ByVal objInfo As CSuperRestoreInfo) As Boolean
            ' objInfo must not be Nothing. FileName is compared ordinally, so "Backup.dat" and
            ' "backup.dat" are unequal.
            With objInfo
                If Not Enable.Equals(.Enable) Then Return False
                If Not FileName.Equals(.FileName) Then Return False
            End With
            Return True
        End Function
    End Class
End Namespace
