Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network
Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template
    ''' <summary>
    ''' Ordered list of IPv4 filtering templates.
    ''' </summary>
    Public Class CIPFilteringCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CIPFilteringTemplate
            Get
                Return CType(List(index), CIPFilteringTemplate)
            End Get
            Set(ByVal value As CIPFilteringTemplate)
                List(index) = value
            End Set
        End Property
        Public Function Add(ByVal value As CIPFilteringTemplate) As Integer
            ' Returns the new entry's zero-based index. Nothing throws ArgumentNullException
            ' through CollectionBase's validation.
            Return List.Add(value)
        End Function
        Public Function IndexOf(ByVal value As CIPFilteringTemplate) As Integer
            Return List.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CIPFilteringTemplate)
            ' Index may equal Count to append; a larger index throws ArgumentOutOfRangeException.
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CIPFilteringTemplate)
            ' Removes the first match only, located with the template's Equals(Object). If none
            ' matches, CollectionBase throws ArgumentException.
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CIPFilteringTemplate) As Boolean
            Return List.Contains(value)
        End Function

        Public Function Copy() As CIPFilteringCollection
            Dim objInfo As New CIPFilteringCollection()
            For index As Integer = 0 To Count - 1
                ' Adds each template's Copy rather than the stored reference, so the new list has
                ' the same order and count.
                objInfo.Add(Item(index).Copy())
            Next
            Return objInfo
        End Function

        ''' <summary>
        ''' Compares in order, so the same templates in a different order are unequal.
        ''' </summary>
        Public Overloads Function Equals(ByVal objInfo As CIPFilteringCollection) As Boolean

            If objInfo Is Nothing Then Return False
            ' Counts are checked first, so 2 entries against 3 fail without comparing any
            ' template.
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function
    End Class
    ''' <summary>
    ''' One named IPv4 filtering template holding admission and rejection address ranges.
    ''' </summary>
    Public Class CIPFilteringTemplate
        ''' <summary>
        ''' Copy carries this value over, but Init does not set it, and the template's position in a
        ''' collection does not depend on it.
        ''' </summary>
        Public Index As Integer
        Public TemplateName As String
        ''' <summary>
        ''' Created with each instance, so Init can add ranges straight away and no two templates
        ''' share one CIPFiltering.
        ''' </summary>
        Public Template As New CIPFiltering
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean
        Public Sub New()
            TemplateName = ""
        End Sub
        Public Function Copy() As CIPFilteringTemplate
            Dim res As New CIPFilteringTemplate
            res.Index = Index
            res.TemplateName = TemplateName
            ' Uses CIPFiltering.Copy rather than assigning this template's own reference.
            res.Template = Template.Copy()
            res.IsDefault = IsDefault
            res.IsSystemTemplate = IsSystemTemplate


            Return res
        End Function
        ''' <summary>
        ''' Appends FilterCount placeholder ranges to both the admission and the rejection list
        ''' without clearing them, so calling it twice doubles the entries, and 0 or a negative
        ''' count adds nothing. For example, Init(3) adds ranges numbered "1" to "3" to each list,
        ''' six in total.
        ''' </summary>
        Public Sub Init(ByVal FilterCount As Integer)
            For i As Integer = 0 To FilterCount - 1

                Dim filteringParam As New Parameter.CFilteringAddressRange
                ' The index is one-based and stored as text: i = 0 gives "1".
                filteringParam.Index = Convert.ToString(i + 1)
                filteringParam.StartAddress = "0.0.0.0"
                filteringParam.EndAddress = "0.0.0.0"
                ' Each list gets its own copy, so editing an admission range does not alter the
                ' matching rejection range.
                Template.Admission.AddressRangeList.Add(filteringParam.Copy)


                Template.Rejection.AddressRangeList.Add(filteringParam.Copy)
            Next
        End Sub
    End Class

End Namespace
