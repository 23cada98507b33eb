Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.Library.FileUtility
    ''' <summary>
    ''' Reads and writes an object as an XML file through XmlSerializer, plain or AES-encrypted.
    ''' </summary>
    Public Class CXmlUtility

        ''' <summary>
        ''' Reads a file written by Save into a new object of obj's type. Nothing when the file is
        ''' missing or can't be read.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal _path As String, ByVal obj As Object) As Object
            Try
                Return FromXml(File.ReadAllBytes(_path), obj.GetType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes obj as XML; False when it can't.
        ''' </summary>
        Public Shared Function Save(ByVal _path As String, ByVal obj As Object) As Boolean
            Try
                File.WriteAllBytes(_path, ToXml(obj))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes obj as XML encrypted with AES: a random IV, then the cipher text. Throws when it
        ''' can't.
        ''' </summary>
        Public Shared Sub SaveWithAES(ByVal _path As String, ByVal obj As Object, ByVal key As String, ByVal salt As String)
            Dim data As Byte() = ToXml(obj)
            Using _aes As Aes = CreateAes(key, salt)
                Using encryptor As ICryptoTransform = _aes.CreateEncryptor()
                    File.WriteAllBytes(_path, _aes.IV.Concat(encryptor.TransformFinalBlock(data, 0, data.Length)).ToArray())
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Reads a file written by SaveWithAES with the same key into a new object of the given
        ''' type. Nothing when the file can't be read or decrypted.
        ''' </summary>
        Public Shared Function LoadFromFileWithAES(ByVal _path As String, ByVal type As Type, ByVal key As String, ByVal salt As String) As Object
            Try
                Dim data As Byte() = File.ReadAllBytes(_path)
                Using _aes As Aes = CreateAes(key, salt)
                    Dim ivLength As Integer = _aes.IV.Length
                    _aes.IV = data.Take(ivLength).ToArray()
                    Using decryptor As ICryptoTransform = _aes.CreateDecryptor()
                        Return FromXml(decryptor.TransformFinalBlock(data, ivLength, data.Length - ivLength), type)
                    End Using
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The AES key is the SHA-256 hash of the key text followed by the salt text.
        ''' </summary>
        Private Shared Function CreateAes(ByVal key As String, ByVal salt As String) As Aes
            Dim _aes As Aes = Aes.Create()
            Using sha As SHA256 = SHA256.Create()
                _aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(key & salt))
            End Using
            Return _aes
        End Function

        Private Shared Function ToXml(ByVal obj As Object) As Byte()
            Using stream As New MemoryStream
                Dim serializer As New XmlSerializer(obj.GetType)
                serializer.Serialize(stream, obj)
                Return stream.ToArray()
            End Using
        End Function

        Private Shared Function FromXml(ByVal data As Byte(), ByVal type As Type) As Object
            Using stream As New MemoryStream(data)
                Return New XmlSerializer(type).Deserialize(stream)
            End Using
        End Function
    End Class
End Namespace
