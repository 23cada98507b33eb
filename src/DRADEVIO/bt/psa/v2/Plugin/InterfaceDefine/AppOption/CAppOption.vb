' Holds the application options a plugin reads from and writes to an XML file: bulk-function card
' and bio types, conversion flags, box creation and naming choices, and an SDK search timeout.
' CreateInstance loads the file, falls back to defaults, and records the path so that Save writes
' back to it. Copy duplicates every field, including that path. GetBioOption turns the stored bio
' type string into a BioOptionEnum value.
Imports DRADEVIO.bt.psa.v2.Library.FileUtility

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.AppOption
    Public Class CAppOption
        Private Const Card_Type_FeliCa As String = "Felica"
        Public Const Bio_Type_BioData1 As String = "BioData1"
        Public Const Bio_Type_BioData2 As String = "BioData2"

        Public Enum BioOptionEnum
            None = 0
            FirstArea = 1
            SecondArea = 2
        End Enum

        Public Enum EBoxCreateOption
            None = 0
            AutoCreate = 1
        End Enum

        Public Enum EBoxName
            BoxNo = 0
            UserName = 1
        End Enum

        ''' <summary>
        ''' The path used by Save. Only CreateInstance sets it, and Copy carries it over, so an
        ''' instance made with New has no path.
        ''' </summary>
        Private m_FileName As String
        Private m_SdkSearchTimeout As Integer
        ''' <summary>
        ''' These initializers are the values a fresh instance holds, including the one
        ''' CreateInstance falls back to when loading yields Nothing.
        ''' </summary>
        Private m_BulkFunctionLogNearFullGoNext As Boolean = True
        Private m_BulkFunctionCardType As String = Card_Type_FeliCa
        Private m_BulkFunctionBioType As String = Bio_Type_BioData1
        Private m_BulkFunctionConvertBlackOnlyIsTrue As Boolean = True
        Private m_BulkFunctionConvertTrueIsColor As Boolean = True
        Private m_BulkFunctionConvertUserSelect As Boolean = True

        Public BoxCreateOption As EBoxCreateOption = EBoxCreateOption.None
        Public BoxName As EBoxName = EBoxName.BoxNo
        Public PluginName As String

        Public Sub New()
        End Sub

        Public Property SdkSearchTimeOut() As Integer
            Get
                Return m_SdkSearchTimeout
            End Get
            Set(ByVal value As Integer)
                m_SdkSearchTimeout = value
            End Set
        End Property

        Public Property BulkFunctionLogNearFullGoNext() As Boolean
            Get
                Return m_BulkFunctionLogNearFullGoNext
            End Get
            Set(ByVal value As Boolean)
                m_BulkFunctionLogNearFullGoNext = value
            End Set
        End Property

        Public Property BulkFunctionCardType() As String
            Get
                Return m_BulkFunctionCardType
            End Get
            Set(ByVal value As String)
                m_BulkFunctionCardType = value
            End Set
        End Property

        Public Property BulkFunctionBioType() As String
            Get
                Return m_BulkFunctionBioType
            End Get
            Set(ByVal value As String)
                m_BulkFunctionBioType = value
            End Set
        End Property

        Public Function GetBioOption() As BioOptionEnum
            ' The comparison is ordinal and case-sensitive: "BioData2" gives SecondArea, while any
            ' other text, including a different case such as "biodata2", or Nothing falls through
            ' to None.
            If Bio_Type_BioData1.Equals(m_BulkFunctionBioType) Then
                Return BioOptionEnum.FirstArea
            End If
            If Bio_Type_BioData2.Equals(m_BulkFunctionBioType) Then
                Return BioOptionEnum.SecondArea
            End If
            Return BioOptionEnum.None
        End Function

        Public Property BulkFunctionConvertBluckOnlyIsTrue() As Boolean
            Get
                Return m_BulkFunctionConvertBlackOnlyIsTrue
            End Get
            Set(ByVal value As Boolean)
                m_BulkFunctionConvertBlackOnlyIsTrue = value
            End Set
        End Property

        Public Property BulkFunctionConvertTrueIsColor() As Boolean
            Get
                Return m_BulkFunctionConvertTrueIsColor
            End Get
            Set(ByVal value As Boolean)
                m_BulkFunctionConvertTrueIsColor = value
            End Set
        End Property

        Public Property BulkFunctionConvertUserSelect() As Boolean
            Get
                Return m_BulkFunctionConvertUserSelect
            End Get
            Set(ByVal value As Boolean)
                m_BulkFunctionConvertUserSelect = value
            End Set
        End Property

        Public Function Copy() As CAppOption
            Dim newObj As New CAppOption
            ' The file path is copied too, so Save on the copy overwrites the same file as the
            ' original.
            newObj.m_FileName = m_FileName
            newObj.BoxCreateOption = BoxCreateOption
            newObj.BoxName = BoxName
            newObj.PluginName = PluginName
            newObj.SdkSearchTimeOut = SdkSearchTimeOut
            newObj.BulkFunctionLogNearFullGoNext = BulkFunctionLogNearFullGoNext
            newObj.BulkFunctionCardType = BulkFunctionCardType
            newObj.BulkFunctionBioType = BulkFunctionBioType
            newObj.BulkFunctionConvertBluckOnlyIsTrue = BulkFunctionConvertBluckOnlyIsTrue
            newObj.BulkFunctionConvertTrueIsColor = BulkFunctionConvertTrueIsColor
            newObj.BulkFunctionConvertUserSelect = BulkFunctionConvertUserSelect
            Return newObj
        End Function

        Public Shared Function CreateInstance(ByVal _path As String) As CAppOption
            Dim newOption As New CAppOption
            ' A new instance is passed in as the target type for loading; if loading returns
            ' Nothing, the options fall back to a default instance.
            newOption = CType(CXmlUtility.LoadFromFile(_path, newOption), CAppOption)
            If newOption Is Nothing Then
                newOption = New CAppOption
            End If
            ' The path is set after loading so it always matches _path, whatever the file
            ' contained.
            newOption.m_FileName = _path
            Return newOption
        End Function

        Public Function Save() As Boolean
            ' The result comes straight from CXmlUtility.Save, using whatever path CreateInstance
            ' or Copy put in m_FileName.
            Return CXmlUtility.Save(m_FileName, Me)
        End Function
    End Class
End Namespace
