Namespace DRADEVIO.bt.psa.v2.Library.FileImportLib.Data
    ''' <summary>
    ''' The result of a file import, filled in by the host's FileImportExecuteEvent handler.
    ''' </summary>
    Public Class CResult
    End Class
End Namespace
