' Defines user templates for the older and V50 data objects. CUserSettingTemplate wraps CUserInfo
' and CUserSettingTemplateV50 wraps its V50 counterpart, each carrying index, name, default and
' system flags. Constructors run init to preset the AuthUserSetting block, so every new template
' starts with empty credentials, zero limits with limit switches off, and every listed function
' permitted. Typed CollectionBase wrappers hold each kind and provide deep copy, ordered
' comparison and DefaultIndex, which locates or moves the single default flag.
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v4.DataObjectV50

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template

    Public Class CUserSettingTemplate

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        ''' <summary>
        ''' New runs init first; Template is then replaced by this instance's Copy, so the clone
        ''' carries this template's values rather than the defaults.
        ''' </summary>
        Public Function Copy() As CUserSettingTemplate
            Dim c As New CUserSettingTemplate
            c.Index = Me.Index
            c.TemplateName = Me.TemplateName
            c.Template = Me.Template.Copy
            c.IsDefault = Me.IsDefault
            c.IsSystemTemplate = Me.IsSystemTemplate
            Return c
        End Function

        Public Sub New()
            init()
        End Sub

        ''' <summary>
        ''' Presets the whole user setting. Address, auth number, user name, password and track
        ''' fields are emptied. Black-and-white, color and total limits are "0" with the limit
        ''' switch "False". Printing, color send and the six function switches (box, copy, fax send,
        ''' print, scan, print send) are "True".
        ''' </summary>
        Private Sub init()
            Template.AuthUserSetting.Address = ""
            Template.AuthUserSetting.AuthNo = ""
            Template.AuthUserSetting.BwPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.BwPrint.Limit = "0"
            Template.AuthUserSetting.BwPrint.Print = Boolean.TrueString
            Template.AuthUserSetting.ColorPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.ColorPrint.Limit = "0"
            Template.AuthUserSetting.ColorPrint.Print = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableBox = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableCopy = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableFaxSend = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnablePrint = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableScan = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnablePrintSend = Boolean.TrueString
            Template.AuthUserSetting.ColorSend.Send = Boolean.TrueString
            Template.AuthUserSetting.Password = ""
            Template.AuthUserSetting.TotalPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.TotalPrint.Limit = "0"
            Template.AuthUserSetting.TrackID = ""
            Template.AuthUserSetting.TrackName = ""
            Template.AuthUserSetting.UserName = ""
        End Sub

    End Class

    ''' <summary>
    ''' Typed list of CUserSettingTemplate. Add returns the new item's position, and the indexer
    ''' casts on read, so an element of another type fails there.
    ''' </summary>
    Public Class CUserSettingTemplateCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CUserSettingTemplate
            Get
                Return CType(Me.List(index), CUserSettingTemplate)
            End Get

            Set(ByVal value As CUserSettingTemplate)
                Me.List(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As CUserSettingTemplate) As Integer
            Return (Me.List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CUserSettingTemplate) As Integer
            Return (Me.List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CUserSettingTemplate)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CUserSettingTemplate)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CUserSettingTemplate) As Boolean
            Return (Me.List.Contains(value))
        End Function

        ''' <summary>
        ''' Deep copy in the same order, cloning each template through its Copy.
        ''' </summary>
        Public Function Copy() As CUserSettingTemplateCollection
            Dim _Collection As New CUserSettingTemplateCollection
            For _idx As Integer = 0 To Me.Count - 1
                _Collection.Add(Me.Item(_idx).Copy)
            Next

            Return _Collection
        End Function

        ''' <summary>
        ''' A Nothing argument or a differing count gives False; otherwise pairs at each position
        ''' are compared with the element's Equals. CUserSettingTemplate leaves that as the
        ''' inherited reference comparison.
        ''' </summary>
        Public Function Equals(ByVal objInfo As CUserSettingTemplateCollection) As Boolean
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
                ' The first flagged template wins; the result is -1 when none is flagged or the
                ' list is empty.
                For _idx As Integer = 0 To Count - 1
                    If Item(_idx).IsDefault Then
                        Return _idx
                    End If
                Next
                Return -1
            End Get
            Set(ByVal value As Integer)
                ' Clear-then-set leaves exactly one default. An out-of-range value throws only
                ' after every flag has been cleared, leaving no default at all.
                For _idx As Integer = 0 To Count - 1
                    Item(_idx).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property

    End Class

    ''' <summary>
    ''' V50 counterpart of the collection above, with identical copy, comparison and default-index
    ''' rules for CUserSettingTemplateV50 items.
    ''' </summary>
    Public Class CUserSettingTemplateCollectionV50
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CUserSettingTemplateV50
            Get
                Return CType(Me.List(index), CUserSettingTemplateV50)
            End Get

            Set(ByVal value As CUserSettingTemplateV50)
                Me.List(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As CUserSettingTemplateV50) As Integer
            Return (Me.List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CUserSettingTemplateV50) As Integer
            Return (Me.List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CUserSettingTemplateV50)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CUserSettingTemplateV50)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CUserSettingTemplateV50) As Boolean
            Return (Me.List.Contains(value))
        End Function

        Public Function Copy() As CUserSettingTemplateCollectionV50
            Dim _Collection As New CUserSettingTemplateCollectionV50
            For _idx As Integer = 0 To Me.Count - 1
                _Collection.Add(Me.Item(_idx).Copy)
            Next

            Return _Collection
        End Function

        Public Function Equals(ByVal objInfo As CUserSettingTemplateCollectionV50) As Boolean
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
                ' Same first-match rule: the lowest flagged index, or -1.
                For _idx As Integer = 0 To Count - 1
                    If Item(_idx).IsDefault Then
                        Return _idx
                    End If
                Next
                Return -1
            End Get
            Set(ByVal value As Integer)
                ' Same clear-then-set rule; a bad index throws after the flags are cleared.
                For _idx As Integer = 0 To Count - 1
                    Item(_idx).IsDefault = False
                Next
                Item(value).IsDefault = True
            End Set
        End Property

    End Class

    ''' <summary>
    ''' V50 user template; its Copy and constructor follow the older class, but the setting object
    ''' is the V50 CUserInfo.
    ''' </summary>
    Public Class CUserSettingTemplateV50

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v4.DataObjectV50.Device.UserAuth.CUserInfo
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        Public Function Copy() As CUserSettingTemplateV50
            Dim c As New CUserSettingTemplateV50
            c.Index = Me.Index
            c.TemplateName = Me.TemplateName
            c.Template = Me.Template.Copy
            c.IsDefault = Me.IsDefault
            c.IsSystemTemplate = Me.IsSystemTemplate
            Return c
        End Function

        Public Sub New()
            init()
        End Sub

        ''' <summary>
        ''' Repeats the older defaults, then sets the V50-only function limits. Seven on/off
        ''' switches take "On", the five *2 variants take "All", and file upload and download also
        ''' take "On". The mix of "True", "On" and "All" literals is stored exactly as written.
        ''' </summary>
        Private Sub init()
            Template.AuthUserSetting.Address = ""
            Template.AuthUserSetting.AuthNo = ""
            Template.AuthUserSetting.BwPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.BwPrint.Limit = "0"
            Template.AuthUserSetting.BwPrint.Print = Boolean.TrueString
            Template.AuthUserSetting.ColorPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.ColorPrint.Limit = "0"
            Template.AuthUserSetting.ColorPrint.Print = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnablePrint = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableScan = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnablePrintSend = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableCopy = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableFaxSend = Boolean.TrueString
            Template.AuthUserSetting.FunctionLimit.EnableBox = Boolean.TrueString
            Template.AuthUserSetting.ColorSend.Send = Boolean.TrueString
            Template.AuthUserSetting.Password = ""
            Template.AuthUserSetting.TotalPrint.LimitOn = Boolean.FalseString
            Template.AuthUserSetting.TotalPrint.Limit = "0"
            Template.AuthUserSetting.TrackID = ""
            Template.AuthUserSetting.TrackName = ""
            Template.AuthUserSetting.UserName = ""
            Template.AuthUserSetting.FunctionLimit.EnableScanToUsb = "On"
            Template.AuthUserSetting.FunctionLimit.EnableAddressManualInput = "On"
            Template.AuthUserSetting.FunctionLimit.EnablePrintColorJobLimit = "On"
            Template.AuthUserSetting.FunctionLimit.EnableMobilePrint = "On"
            Template.AuthUserSetting.FunctionLimit.EnableWebBrowser = "On"
            Template.AuthUserSetting.FunctionLimit.EnableAuthDevice = "On"
            Template.AuthUserSetting.FunctionLimit.EnableUsbRead = "On"
            Template.AuthUserSetting.FunctionLimit.EnablePrint2 = "All"
            Template.AuthUserSetting.FunctionLimit.EnablePrintSend2 = "All"
            Template.AuthUserSetting.FunctionLimit.EnableScan2 = "All"
            Template.AuthUserSetting.FunctionLimit.EnableCopy2 = "All"
            Template.AuthUserSetting.FunctionLimit.EnableFaxSend2 = "All"
            Template.AuthUserSetting.FunctionLimit.EnableFileUpload = "On"
            Template.AuthUserSetting.FunctionLimit.EnableFileDownload = "On"
        End Sub

    End Class

End Namespace
