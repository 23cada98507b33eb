Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement
    ''' <summary>
    ''' The XmlType attribute puts this type in the given XML namespace for XmlSerializer, which
    ''' also depends on the public parameterless constructor and the read/write properties below.
    ''' </summary>
    <XmlType(Namespace:="Plugin.InterfaceDefine.DeviceManagement")> _
    Public Class COpenApiInfo
        Public Property IsConnected() As Boolean
        Public Property Port() As Integer
        Public Property SslPort() As Integer
        Public Property OpenApiUserName() As String
        Public Property OpenApiPassword() As String
        Public Property SaveOpenApiUserPassword() As Boolean
        Public Property SSLOn() As Boolean
        Public Property KMNetHttpdOpenAPiUri() As String
        Public Property KMNetHttpdOpenAPiSslUri() As String
        Public Property ConfirmedSsl() As Boolean
        ''' <summary>
        ''' This is held as one string, not as a list. Equals compares it ordinally, so "2.0" and
        ''' "2.00" count as different.
        ''' </summary>
        Public Property OpenApiVersionList() As String

        ''' <summary>
        ''' Ports default to 50001 for plain connections and 50003 for SSL, with SSL off. All
        ''' strings start non-Nothing, which Equals relies on.
        ''' </summary>
        Public Sub New()
            ' インスタンス初期化
            IsConnected = False
            Port = 50001
            SslPort = 50003
            OpenApiUserName = String.Empty
            OpenApiPassword = String.Empty
            SaveOpenApiUserPassword = False
            SSLOn = False
            KMNetHttpdOpenAPiUri = String.Empty
            KMNetHttpdOpenAPiSslUri = String.Empty
            ConfirmedSsl = False
            OpenApiVersionList = "2.0"
        End Sub

        ''' <summary>
        ''' Field-by-field copy. Shared strings are safe because strings are immutable.
        ''' </summary>
        Public Function Copy() As COpenApiInfo
            ' インスタンスのコピーを作成します。
            Dim copyParam As New COpenApiInfo()
            ' Copies all eleven properties. A property added to the class must be added here and
            ' in Equals, or Copy drops it and Equals ignores it.
            With copyParam
                .IsConnected = IsConnected
                .Port = Port
                .SslPort = SslPort
                .OpenApiUserName = OpenApiUserName

                ' The password is copied whether or not SaveOpenApiUserPassword is set.
                .OpenApiPassword = OpenApiPassword

                .SaveOpenApiUserPassword = SaveOpenApiUserPassword
                .SSLOn = SSLOn
                .KMNetHttpdOpenAPiUri = KMNetHttpdOpenAPiUri
                .KMNetHttpdOpenAPiSslUri = KMNetHttpdOpenAPiSslUri
                .ConfirmedSsl = ConfirmedSsl
                .OpenApiVersionList = OpenApiVersionList
            End With
            Return copyParam
        End Function

        ''' <summary>
        ''' Calls Equals on this instance's strings, so those strings and objInfo must not be
        ''' Nothing.
        ''' </summary>
        Public Overloads Function Equals(ByVal objInfo As COpenApiInfo) As Boolean
            ' OpenApiInfoクラスの値を比較します。
            With objInfo
                ' Checks stop at the first mismatch. This overload applies only when the argument
                ' is typed COpenApiInfo; a call through an Object reference goes to Equals(Object)
                ' instead.
                If Not IsConnected.Equals(.IsConnected) Then Return False
                If Not Port.Equals(.Port) Then Return False
                If Not SslPort.Equals(.SslPort) Then Return False
                ' String comparisons here are ordinal and case-sensitive, so the user names
                ' "Admin" and "admin" differ.
                If Not OpenApiUserName.Equals(.OpenApiUserName) Then Return False
                If Not OpenApiPassword.Equals(.OpenApiPassword) Then Return False
                If Not SaveOpenApiUserPassword.Equals(.SaveOpenApiUserPassword) Then Return False
                If Not SSLOn.Equals(.SSLOn) Then Return False
                If Not KMNetHttpdOpenAPiUri.Equals(.KMNetHttpdOpenAPiUri) Then Return False
                If Not KMNetHttpdOpenAPiSslUri.Equals(.KMNetHttpdOpenAPiSslUri) Then Return False
                If Not ConfirmedSsl.Equals(.ConfirmedSsl) Then Return False
                If Not OpenApiVersionList.Equals(.OpenApiVersionList) Then Return False
            End With
            ' Reached only when all eleven values match, so two freshly constructed instances
            ' compare equal.
            Return True
        End Function

    End Class
End Namespace
