Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    <XmlType(Namespace:="Plugin.InterfaceDefine.DeviceManagement")> _
    Public Class CSnmpInfo
        Public Property CommunityName() As String
        Public Property UserName() As String
        Public Property Port() As Integer
        Public Property SearchedV3() As Boolean
        ''' <summary>
        ''' Defaults are "public" for both community and user name, port 161 (the standard SNMP
        ''' agent port), and SearchedV3 False.
        ''' </summary>
        Public Sub New()

            CommunityName = "public"
            UserName = "public"
            Port = 161
            SearchedV3 = False
        End Sub

        ''' <summary>
        ''' Copies all four properties. A new property must be added here and in Equals as well.
        ''' </summary>
        Public Function Copy() As CSnmpInfo
            Dim copyParam As New CSnmpInfo
            With copyParam
                .CommunityName = Me.CommunityName
                .UserName = Me.UserName
                .Port = Me.Port
                .SearchedV3 = Me.SearchedV3
            End With
            Return copyParam
        End Function
        ''' <summary>
        ''' objInfo must not be Nothing. CommunityName and UserName are compared case-sensitively.
        ''' </summary>
        Public Overloads Function Equals(ByVal objInfo As CSnmpInfo) As Boolean
            ' Checks stop at the first mismatch, so port 161 against 162 fails on the third check.
            ' An argument typed as Object reaches Equals(Object), not this overload.
            With objInfo
                If Not CommunityName.Equals(.CommunityName) Then Return False
                If Not UserName.Equals(.UserName) Then Return False
                If Not Port.Equals(.Port) Then Return False
                If Not SearchedV3.Equals(.SearchedV3) Then Return False
            End With
            Return True
        End Function
    End Class
End Namespace
