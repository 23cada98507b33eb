Namespace DRADEVIO.bt.psa.v2.Library.FileImportLib.Data
    ''' <summary>
    ''' A file import request, handed from a plug-in to the host by FileImportExecute.
    ''' </summary>
    Public Class CRequest
    End Class
End Namespace
