Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Transfer

Public Class DragDataTests

    ''' <summary>
    ''' Minimal ICopyPastable whose version key is whatever string the constructor was given, so two
    ''' items can share a key.
    ''' </summary>
    Private Class UserData
        Implements ICopyPastable

        Private ReadOnly key As String

        Public Sub New(ByVal key As String)
            Me.key = key
        End Sub

        Public Function VersionKey() As String Implements ICopyPastable.VersionKey
            Return key
        End Function
    End Class

    <Fact>
    Public Sub GetData_FindsDataByVersionKey()
        Dim drag As New CDragData
        Dim v2 As New UserData("V2")
        Dim v5 As New UserData("V5")
        Dim secondV5 As New UserData("V5")
        ' A new CDragData holds nothing, so any key gives Nothing.
        Assert.Null(drag.GetData("V2"))

        drag.AddData(v2)
        drag.AddData(v5)
        drag.AddData(secondV5)

        ' Two items are stored under "V5". Assert.Same shows that the lookup returns the first one
        ' added, v5, not secondV5.
        Assert.Same(v5, drag.GetData("V5"))
        Assert.True(drag.ContainsData("V2"))
        ' Key lookup is case-sensitive: "v2" does not find the item stored as "V2".
        Assert.False(drag.ContainsData("v2"))
        Assert.Null(drag.GetData("V4"))

        ' ClearData empties the store, so keys that were present before are no longer found.
        drag.ClearData()
        Assert.False(drag.ContainsData("V5"))
        Assert.Null(drag.GetData("V2"))
    End Sub
End Class
