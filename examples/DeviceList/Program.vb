Imports System.IO
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.DeviceManagement

''' <summary>
''' Saves a device list of two devices in a folder and reads it back: DeviceList.exe FOLDER
''' </summary>
Module Program
    ''' <summary>
    ''' Returns 2 when no folder is given, 1 when the save fails, and 0 after printing the devices
    ''' read back from the file.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: DeviceList.exe FOLDER")
            Return 2
        End If
        ' The argument is made absolute so a relative folder resolves against the current
        ' directory; CreateDirectory does nothing when the folder already exists.
        Dim folder As String = Path.GetFullPath(args(0))
        Directory.CreateDirectory(folder)

        ' The collection is bound to DeviceList.dat, and that is the path Save writes to and
        ' CreateInstance later reads.
        Dim devices As New CDeviceManagementInfoCollection(Path.Combine(folder, "DeviceList.dat"))
        Dim printer As CDeviceManagementInfo = CDeviceManagementInfo.CreateInstance()
        printer.RegisterName = "Office printer"
        printer.HostAddress = "127.0.0.1"
        devices.Add(printer)

        Dim fromFile As CDeviceManagementInfo = CDeviceManagementInfo.CreateInstance()
        fromFile.RegisterName = "Printer kept in a file"
        fromFile.IsLocalFileManagement = True
        ' This is given the folder, not a file name; the tests expect it to create the next free
        ' localN.bin there.
        fromFile.SetLocalFileName(folder)
        devices.Add(fromFile)

        ' A failed save is reported through the False result and becomes exit code 1.
        If Not devices.Save() Then
            Console.Error.WriteLine("could not save " & Path.Combine(folder, "DeviceList.dat"))
            Return 1
        End If

        ' The list is read again from the file, so the output shows what was written rather than
        ' the objects still in memory.
        For Each device As CDeviceManagementInfo In CDeviceManagementInfoCollection.CreateInstance(Path.Combine(folder, "DeviceList.dat"))
            ' The local file name is added in brackets only when it is set.
            Console.WriteLine(device.RegisterName & ": " & device.HostAddress & If(device.LocalFileName = "", "", " (" & device.LocalFileName & ")"))
        Next
        Return 0
    End Function
End Module
