Namespace DRADEVIO.bt.psa.v2.DataObject
    ''' <summary>
    ''' Data that can be copied from one device and pasted to another (CDragData).
    ''' </summary>
    Public Interface ICopyPastable
        ''' <summary>
        ''' Names the data format, so that a paste finds the data it can take.
        ''' </summary>
        Function VersionKey() As String
    End Interface
End Namespace
