Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine

Namespace DRADEVIO.bt.psa.v2.Library.Crypto
    ''' <summary>
    ''' Keeps the key that the device list file is encrypted with, in the current user's registry.
    ''' </summary>
    Public Class KeyControl
        Private Const CRYPTO_KEY_NAME As String = "CryptoKey"
        Private Shared ReadOnly keyLock As New Object

        ''' <summary>
        ''' The key stored under REGISTRY_DIR_PROTECT. The first call on a machine that has none
        ''' makes a random key and stores it, so that a list saved once reads back later.
        ''' </summary>
        Public Shared Function GetCryptoKey() As String
            SyncLock keyLock
                Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(CCommonConst.REGISTRY_DIR_PROTECT.TrimStart("\"c))
                    Dim key As String = TryCast(regKey.GetValue(CRYPTO_KEY_NAME), String)
                    If String.IsNullOrEmpty(key) Then
                        Dim keyBytes(31) As Byte
                        Using rng As New RNGCryptoServiceProvider
                            rng.GetBytes(keyBytes)
                        End Using
                        key = Convert.ToBase64String(keyBytes)
                        regKey.SetValue(CRYPTO_KEY_NAME, key)
                    End If
                    Return key
                End Using
            End SyncLock
        End Function
    End Class
End Namespace
