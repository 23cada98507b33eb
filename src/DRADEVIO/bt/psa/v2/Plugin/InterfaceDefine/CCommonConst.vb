' Holds registry key paths shared by plugins and picks a name for a new local device data file by
' scanning a folder for existing numbered files.
Imports System.IO
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine
    Public Class CCommonConst
        Public Const REGISTRY_DIR As String = "\SOFTWARE\KONICA MINOLTA\PSDAV2"

        'add start PSDA V3.0 20090304


        Public Const DEVICEMNGER_DIR As String = "\SOFTWARE\KONICA MINOLTA\PSDAV4\CORE"
        'add end PSDA V3.0 20090304

        ' add start issue PSDA V3.0 WI126 , 2090427
        Public Const REGISTRY_DIR_INSTALL As String = "\SOFTWARE\KONICA MINOLTA\PSDAV2\Install"
        Public Const REGISTRY_DIR_PROTECT As String = "\SOFTWARE\KONICA MINOLTA\PSDAV2\protect"
        ' add end issue PSDA V3.0 WI126 , 2090427


        '20100205 ADD START
        'common device data filename
        Private Const DEVICE_DATA_FILENAME_PRIFIX As String = "local"
        Private Const DEVICE_DATA_FILENAME_SUFFIX As String = ".bin"
        ''' <summary>
        ''' Scans dataFolderPath for files named local&lt;number&gt;.bin and returns the next
        ''' number. With local1.bin, local7.bin and localx.bin present, 7 is the highest, so
        ''' local8.bin is returned; an empty folder yields local1.bin.
        ''' </summary>
        Public Shared Function GetDeviceLocalFileName(ByVal dataFolderPath As String) As String
            Dim dir As DirectoryInfo = New DirectoryInfo(dataFolderPath)
            Dim fileNumMax As Integer = 0
            Dim fnWork As String
            Dim fiWork As FileInfo
            Dim fileNameRetrun As String
            Dim allFiles() As FileInfo = dir.GetFiles("*" & DEVICE_DATA_FILENAME_SUFFIX)
            Try
                For Each fiWork In allFiles
                    fnWork = fiWork.Name
                    If fnWork.StartsWith(DEVICE_DATA_FILENAME_PRIFIX) Then
                        If fnWork.EndsWith(DEVICE_DATA_FILENAME_SUFFIX) Then
                            ' Strips the prefix, then everything from the first ".bin" on, so
                            ' "local12.bin" leaves "12". Names whose middle part is empty or not
                            ' numeric are skipped.
                            fnWork = fnWork.Substring(DEVICE_DATA_FILENAME_PRIFIX.Length)
                            fnWork = fnWork.Substring(0, fnWork.IndexOf(DEVICE_DATA_FILENAME_SUFFIX))
                            If fnWork <> "" Then
                                If IsNumeric(fnWork) Then
                                    Dim fnNumWork As Integer = Convert.ToInt32(fnWork)
                                    If fnNumWork > fileNumMax Then fileNumMax = fnNumWork
                                End If
                            End If
                        End If
                    End If
                Next

                fileNumMax = fileNumMax + 1
                fileNameRetrun = DEVICE_DATA_FILENAME_PRIFIX & fileNumMax.ToString & DEVICE_DATA_FILENAME_SUFFIX
            Catch ex As Exception
                ' Any exception while parsing the names makes the method return String.Empty
                ' instead of a file name.
                Return String.Empty
            End Try
            Return fileNameRetrun
        End Function
        Public Shared Function GetDeviceLocalFileFullPath(ByVal dataFolderPath As String) As String
            Dim fileName As String = GetDeviceLocalFileName(dataFolderPath)
            ' Plain concatenation adds no separator, so dataFolderPath must end with one. An empty
            ' name from GetDeviceLocalFileName leaves just the folder path.
            Return dataFolderPath & fileName
        End Function
        '20100205 ADD END

    End Class
End Namespace
