' Holds one IPv6 filtering template: an index, a name, default and system flags, and a filtering
' setting object. Copy duplicates it field by field, and Init seeds the admission and rejection
' address range lists with placeholder entries.
Imports DRADEVIO.bt.psa.v2.DataObject

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template

    Public Class CIPv6FilteringTemplate

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        Public Function Copy() As CIPv6FilteringTemplate
            Dim c As New CIPv6FilteringTemplate
            c.Index = Me.Index
            c.TemplateName = Me.TemplateName
            c.Template = Me.Template.Copy
            c.IsDefault = Me.IsDefault
            c.IsSystemTemplate = Me.IsSystemTemplate
            Return c
        End Function

        ''' <summary>
        ''' Appends to both lists without clearing them, numbering entries from "1". For FilterCount
        ''' 3, each list gains "1", "2" and "3", all spanning "::" to "::". Zero or less adds
        ''' nothing. Each list receives the result of its own Copy call.
        ''' </summary>
        Public Sub Init(ByVal FilterCount As Integer)

            For idx As Integer = 0 To FilterCount - 1

                Dim item As New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
                item.Index = Convert.ToString(idx + 1)
                item.StartAddress = "::"
                item.EndAddress = "::"

                Template.Admission.AddressRangeList.Add(item.Copy)
                Template.Rejection.AddressRangeList.Add(item.Copy)
            Next

        End Sub

    End Class

End Namespace
