Namespace DRADEVIO.bt.psa.v2.DataObject
    ''' <summary>
    ''' The data of one device, as a plug-in converts it from a local file.
    ''' </summary>
    Public Interface IDevice
    End Interface
End Namespace
