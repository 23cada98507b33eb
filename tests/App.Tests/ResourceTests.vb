Imports DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Util

Public Class ResourceTests

    ''' <summary>
    ''' The combo binding in the last test reads display text and value from these property names.
    ''' </summary>
    Public Class ChoiceItem
        Public Property DisplayMember As String
        Public Property ValueMember As Integer
    End Class

    <Fact>
    Public Sub GetResourceMessage_ReadsTheLibraryResource()
        ' The one-argument overload looks in the InterfaceDefine Message resources.
        Assert.Equal("Local file", CResourceUtility.GetResourceMessage("localfile"))
        ' An unknown code comes back as the full resource key instead of a message.
        Assert.Equal("DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Message.nosuchcode", CResourceUtility.GetResourceMessage("nosuchcode"))
        Assert.Equal("Local file", CResourceUtility.GetResourceMessage("DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine", "localfile"))
        ' A Nothing base name returns the code unchanged.
        Assert.Equal("plain.code", CResourceUtility.GetResourceMessage(CStr(Nothing), "plain.code"))
    End Sub

    <Fact>
    Public Sub GetResourceMenu_BuildsItsKeyFromTheFormType()
        Using form As New Form
            ' The menu key is the form's full type name, a dot, and the menu name.
            Assert.Equal("System.Windows.Forms.Form.mnuOpen", CResourceUtility.GetResourceMenu(form, "mnuOpen"))
        End Using
    End Sub

    <Fact>
    Public Sub SetComboBoxItem_BindsTheComboBox()
        Using form As New Form
            Dim combo As New ComboBox
            ' The combo is placed on a form so it gets a binding context; without one, the bound
            ' items and SelectedValue would not be available.
            form.Controls.Add(combo)
            Dim items As New ArrayList From {New ChoiceItem With {.DisplayMember = "One", .ValueMember = 1},
                                             New ChoiceItem With {.DisplayMember = "Two", .ValueMember = 2}}

            CResourceUtility.setComboBoxItem(combo, items)
            combo.SelectedIndex = 1

            Assert.Equal("Two", combo.Text)
            ' SelectedValue is the ValueMember of the selected item, here 2.
            Assert.Equal(2, combo.SelectedValue)
        End Using
    End Sub
End Class
