' Gathers every kind of template kept in one template file: authentication, user, track, weekly
' timer, IPv4 and IPv6 filtering lists, V50 variants of three of them, and two auto-apply flags.
' CreateInstance fills an instance from XML through CXmlUtility and records the source path. Save
' writes the whole object back to that path. Copy produces a clone whose collections are each
' replaced by their own Copy. The constructor creates every collection empty so none starts as
' Nothing. The weekly timer collection and its template class are defined alongside.
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Library.FileUtility

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Template

    Public Class CTemplate
        ''' <summary>
        ''' Path used by Save. It is set only by CreateInstance when loading yields an object, and
        ''' carried over by Copy.
        ''' </summary>
        Private m_FileName As String = ""

        Private myAuthSettingTemplateList As CAuthSettingCollection
        Private myUserTemplateList As CUserSettingTemplateCollection
        Private myTrackTemplateList As CTrackSettingTemplateCollection

        Private myWeeklyTimerTemplateList As CWeeklyTimerCollection
        Private myIPFilteringTemplateList As CIPFilteringCollection
        Private myIPv6FilteringTemplateList As CIPv6FilteringCollection

        ''' <summary>
        ''' Auto-apply flags are stored with the template and copied by Copy; nothing in this class
        ''' reads them.
        ''' </summary>
        Private myUserTemplateAutoApply As Boolean = False
        Private myTrackTemplateAutoApply As Boolean = False

        Public Property AuthSettingTemplateList() As CAuthSettingCollection
            Get
                Return myAuthSettingTemplateList
            End Get
            Set(ByVal value As CAuthSettingCollection)
                myAuthSettingTemplateList = value
            End Set
        End Property

        Public Property UserTemplateList() As CUserSettingTemplateCollection
            Get
                Return myUserTemplateList
            End Get
            Set(ByVal value As CUserSettingTemplateCollection)
                myUserTemplateList = value
            End Set
        End Property

        Public Property TrackTemplateList() As CTrackSettingTemplateCollection
            Get
                Return myTrackTemplateList
            End Get
            Set(ByVal value As CTrackSettingTemplateCollection)
                myTrackTemplateList = value
            End Set
        End Property

        Public Property WeeklyTimerTemplateList() As CWeeklyTimerCollection
            Get
                Return myWeeklyTimerTemplateList
            End Get
            Set(ByVal value As CWeeklyTimerCollection)
                myWeeklyTimerTemplateList = value
            End Set
        End Property

        Public Property IPFilteringTemplateList() As CIPFilteringCollection
            Get
                Return myIPFilteringTemplateList
            End Get
            Set(ByVal value As CIPFilteringCollection)
                myIPFilteringTemplateList = value
            End Set
        End Property

        Public Property IPv6FilteringTemplateList() As CIPv6FilteringCollection
            Get
                Return myIPv6FilteringTemplateList
            End Get
            Set(ByVal value As CIPv6FilteringCollection)
                myIPv6FilteringTemplateList = value
            End Set
        End Property

        Public Property UserTemplateAutoApply() As Boolean
            Get
                Return myUserTemplateAutoApply
            End Get
            Set(ByVal value As Boolean)
                myUserTemplateAutoApply = value
            End Set
        End Property

        Public Property TrackTemplateAutoApply() As Boolean
            Get
                Return myTrackTemplateAutoApply
            End Get
            Set(ByVal value As Boolean)
                myTrackTemplateAutoApply = value
            End Set
        End Property

#Region "　V50　"
        '/////////////////////////V50/////////////////////////////
        Private myAuthSettingTemplateListV50 As CAuthSettingCollectionV50
        ''' <summary>
        ''' V50 collections sit beside the older ones. They are created empty in the constructor and
        ''' deep-copied in Copy together with the older lists.
        ''' </summary>
        Private myUserTemplateListV50 As CUserSettingTemplateCollectionV50
        Private myTrackTemplateListV50 As CTrackSettingTemplateCollectionV50

        Public Property AuthSettingTemplateListV50() As CAuthSettingCollectionV50
            Get
                Return myAuthSettingTemplateListV50
            End Get
            Set(ByVal value As CAuthSettingCollectionV50)
                myAuthSettingTemplateListV50 = value
            End Set
        End Property

        Public Property UserTemplateListV50() As CUserSettingTemplateCollectionV50
            Get
                Return myUserTemplateListV50
            End Get
            Set(ByVal value As CUserSettingTemplateCollectionV50)
                myUserTemplateListV50 = value
            End Set
        End Property

        Public Property TrackTemplateListV50() As CTrackSettingTemplateCollectionV50
            Get
                Return myTrackTemplateListV50
            End Get
            Set(ByVal value As CTrackSettingTemplateCollectionV50)
                myTrackTemplateListV50 = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Creates every collection empty, so each property returns a usable list until a caller
        ''' assigns another through its setter.
        ''' </summary>
        Public Sub New()
            myAuthSettingTemplateList = New CAuthSettingCollection
            myUserTemplateList = New CUserSettingTemplateCollection
            myTrackTemplateList = New CTrackSettingTemplateCollection

            myWeeklyTimerTemplateList = New CWeeklyTimerCollection
            myIPFilteringTemplateList = New CIPFilteringCollection
            myIPv6FilteringTemplateList = New CIPv6FilteringCollection

            '/////////////////////////V50/////////////////////////////
            myAuthSettingTemplateListV50 = New CAuthSettingCollectionV50
            myUserTemplateListV50 = New CUserSettingTemplateCollectionV50
            myTrackTemplateListV50 = New CTrackSettingTemplateCollectionV50
        End Sub

        ''' <summary>
        ''' Each collection is taken through its own Copy rather than shared, so editing the clone's
        ''' lists leaves this instance's lists unchanged. The file path is copied as well, so
        ''' calling Save on the clone targets the same file as the original.
        ''' </summary>
        Public Function Copy() As CTemplate
            Dim a As New CTemplate

            a.AuthSettingTemplateList = Me.AuthSettingTemplateList.Copy()
            a.IPFilteringTemplateList = Me.IPFilteringTemplateList.Copy()
            a.IPv6FilteringTemplateList = Me.IPv6FilteringTemplateList.Copy()
            a.TrackTemplateAutoApply = Me.TrackTemplateAutoApply
            a.TrackTemplateList = Me.TrackTemplateList.Copy()
            a.UserTemplateAutoApply = Me.UserTemplateAutoApply
            a.UserTemplateList = Me.UserTemplateList.Copy()
            a.WeeklyTimerTemplateList = Me.WeeklyTimerTemplateList.Copy()
            a.m_FileName = Me.m_FileName
            '/////////////////////////V50////////////////////////////////
            a.AuthSettingTemplateListV50 = Me.AuthSettingTemplateListV50.Copy
            a.UserTemplateListV50 = Me.UserTemplateListV50.Copy()
            a.TrackTemplateListV50 = Me.TrackTemplateListV50.Copy()

            Return a
        End Function

        ''' <summary>
        ''' Passes a fresh instance to CXmlUtility.LoadFromFile and casts the result back to
        ''' CTemplate. The path is recorded only when that result is not Nothing. Otherwise Nothing
        ''' is returned with no path, and the caller must check for it before calling Save.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal _path As String) As CTemplate
            Dim _obj As New CTemplate
            _obj = CType(CXmlUtility.LoadFromFile(_path, _obj), CTemplate)
            If _obj IsNot Nothing Then
                _obj.m_FileName = _path
            End If

            Return _obj
        End Function

        ''' <summary>
        ''' Serializes this entire object through CXmlUtility to the recorded path and returns the
        ''' utility's success result unchanged.
        ''' </summary>
        Public Function Save() As Boolean

            Return CXmlUtility.Save(m_FileName, Me)

        End Function

        ''' <summary>
        ''' create new-Instance of CAuthSettingTemplate
        ''' </summary>
        ''' <param name="authType">Auth Method</param>
        ''' <param name="trackType">Account Track </param>
        ''' <returns>instance of CAuthSettingTemplate</returns>
        ''' <remarks>if function return instance of default-template. when can not return instance of default-template,
        ''' function return instance of newAuthSettingTemplate.</remarks>
        Public Function GetNewAuthSettingTemplate(ByVal authType As String, ByVal trackType As String) As CAuthSettingTemplate
            ' Seeds the requested auth and track types first, so the SimpleAuthenticateMode
            ' compared in the loop below is read with them in place.
            Dim newAuthSettingTemplate As New CAuthSettingTemplate

            newAuthSettingTemplate.Template.AuthMode.AuthType = authType
            newAuthSettingTemplate.Template.TrackMode.TrackType = trackType

            ' Takes the first system template whose SimpleAuthenticateMode equals the new one's
            ' and copies its whole setting object. Non-system templates are never considered. When
            ' nothing matches, the fresh template keeps its constructor defaults.
            For _idx As Integer = 0 To myAuthSettingTemplateList.Count - 1
                If myAuthSettingTemplateList(_idx).IsSystemTemplate = True Then
                    If myAuthSettingTemplateList(_idx).Template.SimpleAuthenticateMode = newAuthSettingTemplate.Template.SimpleAuthenticateMode Then

                        newAuthSettingTemplate.Template = myAuthSettingTemplateList(_idx).Template.Copy()
                        Exit For

                    End If
                End If
            Next

            ' A matching copy replaced Template wholesale, overwriting the seeded types. Writing
            ' them again guarantees the result always carries the caller's authType and trackType.
            newAuthSettingTemplate.Template.AuthMode.AuthType = authType
            newAuthSettingTemplate.Template.TrackMode.TrackType = trackType

            Return newAuthSettingTemplate
        End Function

    End Class

    ''' <summary>
    ''' Typed CollectionBase list of weekly timer templates. Add returns the position of the new
    ''' item, and the stored items are the caller's own references.
    ''' </summary>
    Public Class CWeeklyTimerCollection
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As CWeeklyTimerTemplate
            Get
                ' CType makes an element of any other type fail here with a cast error.
                Return CType(Me.List(index), CWeeklyTimerTemplate)
            End Get

            Set(ByVal value As CWeeklyTimerTemplate)
                Me.List(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As CWeeklyTimerTemplate) As Integer
            Return (Me.List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As CWeeklyTimerTemplate) As Integer
            Return (Me.List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As CWeeklyTimerTemplate)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As CWeeklyTimerTemplate)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As CWeeklyTimerTemplate) As Boolean
            Return (Me.List.Contains(value))
        End Function

        ''' <summary>
        ''' Deep copy in the same order, cloning each template through its Copy. An empty collection
        ''' yields an empty one.
        ''' </summary>
        Public Function Copy() As CWeeklyTimerCollection
            Dim _Collection As New CWeeklyTimerCollection

            For _idx As Integer = 0 To Me.Count - 1
                _Collection.Add(Me.Item(_idx).Copy)
            Next

            Return _Collection
        End Function

        ''' <summary>
        ''' Order-sensitive comparison. A Nothing argument or a different count gives False;
        ''' otherwise every pair at the same position must be Equal. CWeeklyTimerTemplate does not
        ''' override Equals, so each pair compares by reference.
        ''' </summary>
        Public Function Equals(ByVal objInfo As CWeeklyTimerCollection) As Boolean
            If objInfo Is Nothing Then
                Return False
            End If

            If objInfo.Count <> Count Then
                Return False
            End If

            For _idx As Integer = 0 To Me.Count - 1
                If objInfo.Item(_idx).Equals(Item(_idx)) = False Then
                    Return False
                End If
            Next

            Return True
        End Function

    End Class

    ''' <summary>
    ''' One named weekly timer entry wrapping a CWeeklyTimer setting, with index, default and system
    ''' flags.
    ''' </summary>
    Public Class CWeeklyTimerTemplate

        Public Index As Integer
        Public TemplateName As String = ""
        Public Template As New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
        Public IsDefault As Boolean
        Public IsSystemTemplate As Boolean

        ''' <summary>
        ''' Copies field by field, and Template is taken through its own Copy rather than assigned
        ''' directly.
        ''' </summary>
        Public Function Copy() As CWeeklyTimerTemplate
            Dim a As New CWeeklyTimerTemplate
            a.Index = Me.Index
            a.TemplateName = Me.TemplateName
            a.Template = Me.Template.Copy
            a.IsDefault = Me.IsDefault
            a.IsSystemTemplate = Me.IsSystemTemplate
            Return a
        End Function

        ''' <summary>
        ''' Builds a new user-defined template that is not default and not system, with the timer
        ''' off and fax and PC printing allowed. It then appends seven CWeeklyTimerSetting entries
        ''' in Mon-to-Sun order, so Mon is appended first and Sun last.
        ''' </summary>
        Public Shared Function CreateInstance() As CWeeklyTimerTemplate
            Dim weekNameList() As String = {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}

            Dim newTemplate As New CWeeklyTimerTemplate
            newTemplate.IsSystemTemplate = False
            newTemplate.IsDefault = False

            ' These settings are held as strings, which is why Boolean.FalseString and TrueString
            ' ("False" and "True") are assigned rather than Boolean values.
            newTemplate.Template.Enable = Boolean.FalseString
            newTemplate.Template.Permission.FaxPrint = Boolean.TrueString
            newTemplate.Template.Permission.PcPrint = Boolean.TrueString

            For idx As Integer = 0 To weekNameList.Length - 1
                Dim weekly As New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                weekly.Week = weekNameList(idx)
                newTemplate.Template.WeeklyTimerSettingList.Add(weekly)
            Next

            Return newTemplate
        End Function
    End Class

End Namespace
