Imports System.Xml.Serialization

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    ''' <summary>
    ''' Which device functions are allowed, each as Boolean text.
    ''' The V50 class of this name inherits it, so it has an XML namespace of its own.
    ''' </summary>
    <XmlType(Namespace:="DataObject.Device.UserAuth")> _
    Public Class CFunctionLimit
        Public Property EnablePrint() As String = ""
        Public Property EnableScan() As String = ""
        Public Property EnablePrintSend() As String = ""
        Public Property EnableCopy() As String = ""
        Public Property EnableFaxSend() As String = ""
        Public Property EnableBox() As String = ""

        Public Function Copy() As CFunctionLimit
            Return CType(MemberwiseClone(), CFunctionLimit)
        End Function
    End Class
End Namespace
