Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.Parameter
    ''' <summary>
    ''' The V2 function limits and those added for V50, which take "On" or "All" rather than
    ''' Boolean text.
    ''' </summary>
    <XmlType(Namespace:="DataObjectV50.Device.UserAuth")> _
    Public Class CFunctionLimit
        Inherits DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CFunctionLimit

        ''' <summary>
        ''' Defaults to "", like the inherited flags; no code here checks for the "On" or "All"
        ''' values.
        ''' </summary>
        Public Property EnableScanToUsb() As String = ""
        Public Property EnableAddressManualInput() As String = ""
        Public Property EnablePrintColorJobLimit() As String = ""
        Public Property EnableMobilePrint() As String = ""
        Public Property EnableWebBrowser() As String = ""
        Public Property EnableAuthDevice() As String = ""
        Public Property EnableUsbRead() As String = ""
        Public Property EnableFileUpload() As String = ""
        Public Property EnableFileDownload() As String = ""
        ''' <summary>
        ''' The numbered fields sit beside the inherited EnablePrint and the rest without replacing
        ''' them, and XmlSerializer writes both sets.
        ''' </summary>
        Public Property EnablePrint2() As String = ""
        Public Property EnablePrintSend2() As String = ""
        Public Property EnableScan2() As String = ""
        Public Property EnableCopy2() As String = ""
        Public Property EnableFaxSend2() As String = ""

        ''' <summary>
        ''' This is Shadows because the base Copy is not overridable; MemberwiseClone copies the
        ''' object's runtime type, so inherited fields come along and the cast to the V50 type
        ''' succeeds.
        ''' </summary>
        Public Shadows Function Copy() As CFunctionLimit
            Return CType(MemberwiseClone(), CFunctionLimit)
        End Function
    End Class
End Namespace
