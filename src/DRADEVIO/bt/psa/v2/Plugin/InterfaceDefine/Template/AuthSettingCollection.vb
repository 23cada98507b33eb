' Keeps named user authentication templates in two parallel forms, one built on the v2
' CAuthSetting and one on the V50 CAuthSetting, each wrapped in a typed collection. The
' collections add, find and remove items by reference, copy deeply through each template's Copy,
' and compare items in order. DefaultIndex reads the first template flagged as the default;
' setting it clears every flag and then flags one. The V50 classes repeat the v2 members with the
' V50 setting type.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports V50UserAuth = DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template


    Public Class CAuthSettingCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CAuthSettingTemplate
            Get
                Return CType(List(index), CAuthSettingTemplate)
            End Get
            Set(ByVal value As CAuthSettingTemplate)
                List(index) = value
            End Set
        End Property
        Public Function Add(ByVal value As CAuthSettingTemplate) As Integer
            Return List.Add(value)
        End Function
        Public Function IndexOf(ByVal value As CAuthSettingTemplate) As Integer
            Return List.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CAuthSettingTemplate)
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CAuthSettingTemplate)
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CAuthSettingTemplate) As Boolean
            Return List.Contains(value)
        End Function

        Public Function Copy() As CAuthSettingCollection
            Dim objInfo As New CAuthSettingCollection()
            For index As Integer = 0 To Count - 1
                objInfo.Add(Item(index).Copy())
            Next
            Return objInfo
        End Function

        Public Overloads Function Equals(ByVal objInfo As CAuthSettingCollection) As Boolean

            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' The getter returns the first flagged index, or -1 when nothing is flagged or the list is
        ''' empty; with flags at positions 1 and 3 it returns 1. The setter clears every flag and
        ''' then flags value. An out-of-range value throws only after the flags are cleared, leaving
        ''' no default.
        ''' </summary>
        Public Property DefaultIndex() As Integer
            Get
                Dim ret As Integer = -1
                For index As Integer = 0 To Count - 1
                    If Item(index).IsDefault Then
                        Return index
                    End If
                Next
                Return ret
            End Get
            Set(ByVal value As Integer)
                For index As Integer = 0 To Count - 1
                    Item(index).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' V50 counterpart of CAuthSettingCollection, with the same copy, compare and default rules.
    ''' </summary>
    Public Class CAuthSettingCollectionV50
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CAuthSettingTemplateV50
            Get
                Return CType(List(index), CAuthSettingTemplateV50)
            End Get
            Set(ByVal value As CAuthSettingTemplateV50)
                List(index) = value
            End Set
        End Property
        Public Function Add(ByVal value As CAuthSettingTemplateV50) As Integer
            Return List.Add(value)
        End Function
        Public Function IndexOf(ByVal value As CAuthSettingTemplateV50) As Integer
            Return List.IndexOf(value)
        End Function
        Public Sub Insert(ByVal index As Integer, ByVal value As CAuthSettingTemplateV50)
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As CAuthSettingTemplateV50)
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As CAuthSettingTemplateV50) As Boolean
            Return List.Contains(value)
        End Function

        Public Function Copy() As CAuthSettingCollectionV50
            Dim objInfo As New CAuthSettingCollectionV50()
            For index As Integer = 0 To Count - 1
                objInfo.Add(Item(index).Copy())
            Next
            Return objInfo
        End Function

        Public Overloads Function Equals(ByVal objInfo As CAuthSettingCollectionV50) As Boolean

            If objInfo Is Nothing Then Return False
            If objInfo.Count <> Count Then Return False
            For index As Integer = 0 To Count - 1
                If Not objInfo.Item(index).Equals(Me.Item(index)) Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Same as the v2 DefaultIndex. After a valid set, exactly one template is flagged.
        ''' </summary>
        Public Property DefaultIndex() As Integer
            Get
                Dim ret As Integer = -1
                For index As Integer = 0 To Count - 1
                    If Item(index).IsDefault Then
                        Return index
                    End If
                Next
                Return ret
            End Get
            Set(ByVal value As Integer)
                For index As Integer = 0 To Count - 1
                    Item(index).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Template starts as a new CAuthSetting, so it is never Nothing after construction. The
    ''' collection does not set Index; the field is only stored and copied.
    ''' </summary>
    Public Class CAuthSettingTemplate
        Public Index As Integer
        Public TemplateName As String
        Public Template As New CAuthSetting
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean
        Public Sub New()
            TemplateName = ""
        End Sub
        ''' <summary>
        ''' Template is deep-copied through its own Copy; the other fields are copied by value.
        ''' </summary>
        Public Function Copy() As CAuthSettingTemplate
            Dim res As New CAuthSettingTemplate
            res.Index = Index
            res.TemplateName = TemplateName
            res.Template = Template.Copy()
            res.IsDefault = IsDefault
            res.IsSystemTemplate = IsSystemTemplate


            Return res
        End Function
    End Class

    ''' <summary>
    ''' V50 counterpart of CAuthSettingTemplate, holding a V50 CAuthSetting.
    ''' </summary>
    Public Class CAuthSettingTemplateV50
        Public Index As Integer
        Public TemplateName As String
        Public Template As New V50UserAuth.CAuthSetting
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean
        Public Sub New()
            TemplateName = ""
        End Sub
        ''' <summary>
        ''' Template is deep-copied through the V50 Copy; the other fields are copied by value.
        ''' </summary>
        Public Function Copy() As CAuthSettingTemplateV50
            Dim res As New CAuthSettingTemplateV50
            res.Index = Index
            res.TemplateName = TemplateName
            res.Template = Template.Copy()
            res.IsDefault = IsDefault
            res.IsSystemTemplate = IsSystemTemplate


            Return res
        End Function
    End Class

End Namespace
