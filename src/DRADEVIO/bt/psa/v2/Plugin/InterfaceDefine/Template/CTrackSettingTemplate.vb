' Defines account track templates for two data-object generations. CTrackSettingTemplate wraps the
' older CTrackInfo and CTrackSettingTemplateV50 wraps the V50 one, each with index, name, default
' and system flags. Their constructors run init, so every new instance starts with counter limits
' off and printing allowed. A typed CollectionBase wrapper for each provides deep copy, ordered
' comparison and a DefaultIndex property that finds or moves the single default flag.
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v4.DataObjectV50

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template

    Public Class CTrackSettingTemplate

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        ''' <summary>
        ''' New runs init first; Template is then replaced by this instance's Copy, so the clone
        ''' carries this template's values rather than the defaults.
        ''' </summary>
        Public Function Copy() As CTrackSettingTemplate
            Dim a As New CTrackSettingTemplate
            a.Index = Me.Index
            a.TemplateName = Me.TemplateName
            a.Template = Me.Template.Copy()
            a.IsDefault = Me.IsDefault
            a.IsSystemTemplate = Me.IsSystemTemplate
            Return a
        End Function

        Public Sub New()
            init()
        End Sub

        ''' <summary>
        ''' Defaults for a new template: each counter limit is "0" with its limit switch "False",
        ''' and black-and-white printing, color printing and color sending are "True". ID, info,
        ''' name and password are emptied. All values are strings, as the data object stores them.
        ''' </summary>
        Private Sub init()
            Template.TrackSetting.BwPrint.Limit = "0"
            Template.TrackSetting.BwPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.BwPrint.Print = Boolean.TrueString
            Template.TrackSetting.ColorPrint.Limit = "0"
            Template.TrackSetting.ColorPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.ColorPrint.Print = Boolean.TrueString
            Template.TrackSetting.TotalPrint.Limit = "0"
            Template.TrackSetting.TotalPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.ColorSend.Send = Boolean.TrueString
            Template.TrackSetting.TrackID = ""
            Template.TrackSetting.TrackInfo = ""
            Template.TrackSetting.TrackName = ""
            Template.TrackSetting.TrackPassword = ""
        End Sub

    End Class

    ''' <summary>
    ''' Typed list of CTrackSettingTemplate. Add and the indexer store the caller's object itself,
    ''' not a copy.
    ''' </summary>
    Public Class CTrackSettingTemplateCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CTrackSettingTemplate
            Get
                Return CType(Me.List(index), CTrackSettingTemplate)
            End Get

            Set(ByVal value As CTrackSettingTemplate)
                Me.List(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As CTrackSettingTemplate) As Integer
            Return (Me.List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CTrackSettingTemplate) As Integer
            Return (Me.List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CTrackSettingTemplate)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CTrackSettingTemplate)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CTrackSettingTemplate) As Boolean
            Return (Me.List.Contains(value))
        End Function

        ''' <summary>
        ''' Deep copy preserving order; each template is cloned through its Copy.
        ''' </summary>
        Public Function Copy() As CTrackSettingTemplateCollection
            Dim _Collection As New CTrackSettingTemplateCollection
            For _idx As Integer = 0 To Me.Count - 1
                _Collection.Add(Me.Item(_idx).Copy)
            Next

            Return _Collection
        End Function

        ''' <summary>
        ''' A Nothing argument or a different count gives False; otherwise pairs are compared
        ''' position by position. CTrackSettingTemplate leaves Equals as the inherited reference
        ''' comparison, so each pair must be the same object.
        ''' </summary>
        Public Function Equals(ByVal objInfo As CTrackSettingTemplateCollection) As Boolean
            If objInfo Is Nothing Then
                Return False
            End If

            If objInfo.Count <> Count Then
                Return False
            End If

            For _idx As Integer = 0 To Count - 1
                If objInfo.Item(_idx).Equals(Item(_idx)) = False Then
                    Return False
                End If
            Next
            Return True
        End Function

        ' Gets or sets index of default template 
        Public Property DefaultIndex() As Integer
            Get
                ' Returns the first template flagged IsDefault. If two are flagged, the lower
                ' index wins; with none flagged, or an empty list, the result is -1.
                For _idx As Integer = 0 To Count - 1
                    If Item(_idx).IsDefault Then
                        Return _idx
                    End If
                Next
                Return -1
            End Get
            Set(ByVal value As Integer)
                ' Clears every flag before setting one, leaving exactly one default. A value
                ' outside 0 to Count-1, including -1, throws at the final assignment after all
                ' flags have already been cleared.
                For _idx As Integer = 0 To Count - 1
                    Item(_idx).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property

    End Class

    ''' <summary>
    ''' V50 counterpart of the collection above, holding CTrackSettingTemplateV50 items with the
    ''' same copy, comparison and default-index rules.
    ''' </summary>
    Public Class CTrackSettingTemplateCollectionV50
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CTrackSettingTemplateV50
            Get
                Return CType(Me.List(index), CTrackSettingTemplateV50)
            End Get

            Set(ByVal value As CTrackSettingTemplateV50)
                Me.List(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As CTrackSettingTemplateV50) As Integer
            Return (Me.List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CTrackSettingTemplateV50) As Integer
            Return (Me.List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CTrackSettingTemplateV50)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CTrackSettingTemplateV50)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CTrackSettingTemplateV50) As Boolean
            Return (Me.List.Contains(value))
        End Function

        Public Function Copy() As CTrackSettingTemplateCollectionV50
            Dim _Collection As New CTrackSettingTemplateCollectionV50
            For _idx As Integer = 0 To Me.Count - 1
                _Collection.Add(Me.Item(_idx).Copy)
            Next

            Return _Collection
        End Function

        Public Function Equals(ByVal objInfo As CTrackSettingTemplateCollectionV50) As Boolean
            If objInfo Is Nothing Then
                Return False
            End If

            If objInfo.Count <> Count Then
                Return False
            End If

            For _idx As Integer = 0 To Count - 1
                If objInfo.Item(_idx).Equals(Item(_idx)) = False Then
                    Return False
                End If
            Next
            Return True
        End Function

        ' Gets or sets index of default template 
        Public Property DefaultIndex() As Integer
            Get
                ' Same first-match rule: the lowest flagged index, or -1 when nothing is flagged.
                For _idx As Integer = 0 To Count - 1
                    If Item(_idx).IsDefault Then
                        Return _idx
                    End If
                Next
                Return -1
            End Get
            Set(ByVal value As Integer)
                ' Same clear-then-set rule; an out-of-range value throws only after every flag is
                ' cleared.
                For _idx As Integer = 0 To Count - 1
                    Item(_idx).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property

    End Class

    ''' <summary>
    ''' V50 track template with the same fields and Copy pattern as the older class, but wrapping
    ''' the V50 CTrackInfo, whose defaults also cover function limits.
    ''' </summary>
    Public Class CTrackSettingTemplateV50

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.CTrackInfo
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        Public Function Copy() As CTrackSettingTemplateV50
            Dim a As New CTrackSettingTemplateV50
            a.Index = Me.Index
            a.TemplateName = Me.TemplateName
            a.Template = Me.Template.Copy()
            a.IsDefault = Me.IsDefault
            a.IsSystemTemplate = Me.IsSystemTemplate
            Return a
        End Function

        Public Sub New()
            init()
        End Sub

        ''' <summary>
        ''' Applies the same counter and identity defaults as the older template, then fills
        ''' FunctionLimit. The six older function switches take "True", seven newer switches take
        ''' "On", and the five *2 variants take "All". These literals are stored exactly as written.
        ''' </summary>
        Private Sub init()
            Template.TrackSetting.BwPrint.Limit = "0"
            Template.TrackSetting.BwPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.ColorPrint.Limit = "0"
            Template.TrackSetting.ColorPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.TotalPrint.Limit = "0"
            Template.TrackSetting.TotalPrint.LimitOn = Boolean.FalseString
            Template.TrackSetting.TrackID = ""
            Template.TrackSetting.TrackInfo = ""
            Template.TrackSetting.TrackName = ""
            Template.TrackSetting.TrackPassword = ""
            Template.TrackSetting.BwPrint.Print = Boolean.TrueString
            Template.TrackSetting.ColorSend.Send = Boolean.TrueString
            Template.TrackSetting.ColorPrint.Print = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnablePrint = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnableScan = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnablePrintSend = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnableCopy = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnableFaxSend = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnableBox = Boolean.TrueString
            Template.TrackSetting.FunctionLimit.EnableScanToUsb = "On"
            Template.TrackSetting.FunctionLimit.EnableAddressManualInput = "On"
            Template.TrackSetting.FunctionLimit.EnablePrintColorJobLimit = "On"
            Template.TrackSetting.FunctionLimit.EnableMobilePrint = "On"
            Template.TrackSetting.FunctionLimit.EnableWebBrowser = "On"
            Template.TrackSetting.FunctionLimit.EnableAuthDevice = "On"
            Template.TrackSetting.FunctionLimit.EnableUsbRead = "On"
            Template.TrackSetting.FunctionLimit.EnablePrint2 = "All"
            Template.TrackSetting.FunctionLimit.EnablePrintSend2 = "All"
            Template.TrackSetting.FunctionLimit.EnableScan2 = "All"
            Template.TrackSetting.FunctionLimit.EnableCopy2 = "All"
            Template.TrackSetting.FunctionLimit.EnableFaxSend2 = "All"
        End Sub
    End Class

End Namespace
