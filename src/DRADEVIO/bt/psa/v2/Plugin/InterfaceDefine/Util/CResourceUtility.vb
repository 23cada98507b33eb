' Looks up localized strings in the executing assembly's "Resource" resources. It tries the
' current UI culture first and then en-US, and it returns the lookup key itself when no non-blank
' text is found. Overloads build keys from a form's full type name plus a menu name, or from a
' namespace or sender type plus ".Message." and an id. A further helper binds a list control to an
' ArrayList.
Imports System
Imports System.Reflection
Imports System.Resources
Imports System.Globalization

Imports System.Windows.Forms

Namespace DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Util
Public Class CResourceUtility

    Private Shared guiclassNames As ArrayList
    Private Shared myResourceManager As New ResourceManager("Resource", Assembly.GetExecutingAssembly)
    ''' <summary>
    ''' This shared initializer runs once, when the class is first used, so the culture name is
    ''' captured then.
    ''' </summary>
    Private Shared myCultureInfo As New CultureInfo(CultureInfo.CurrentUICulture.Name)
    Private Shared myCultureInfoDefault As New CultureInfo("en-US")
    Private Shared myDefault As Boolean
    Private Shared myToolTipTargetControlNameList As New ArrayList
    Private Shared mySetTextControlNameList As New ArrayList

    Public Shared Function GetResource(ByVal strResourceCode As String) As String
        Dim strResourceString As String

        ' Falling back works because a Nothing result from GetString compares equal to "" in
        ' Visual Basic, so a missing key in the current culture also falls through to en-US.
        If Not myDefault Then
            strResourceString = GetResourceTran(myCultureInfo, strResourceCode)

            If strResourceString = "" Then
                strResourceString = GetResourceTran(myCultureInfoDefault, strResourceCode)
            End If
        Else
            strResourceString = GetResourceTran(myCultureInfoDefault, strResourceCode)
        End If

        ' Trim treats Nothing as empty, so a missing or whitespace-only string returns the key
        ' itself. For example, GetResource("A.B") gives "A.B".
        If "".Equals(Trim(strResourceString)) = True Then
            Return strResourceCode
        Else
            Return strResourceString
        End If

    End Function

    Public Shared Function GetResourceMenu(ByVal _form As Form, ByVal _MenuName As String) As String
        Dim strResCode As String
        Dim formName As String

        formName = _form.GetType.FullName
        ' The key is the form's full type name, a dot, then the menu name, as in
        ' "NS.MainForm.mnuFile".
        strResCode = formName & "." & _MenuName
        Return GetResource(strResCode)
    End Function

    Public Shared Function GetResourceMessage(ByVal _MessageId As String) As String
        Dim msg As String
        msg = GetResource("DRADEVIO.bt.psa.v2.Plugin.InterfaceDefine.Message." + _MessageId)

        Return msg
    End Function
    Public Shared Function GetResourceMessage(ByVal _Sender As Object, ByVal _MessageId As String) As String
        Dim baseNameSpace As String
        Dim strResCode As String

        baseNameSpace = _Sender.GetType.FullName
        strResCode = baseNameSpace + ".Message." + _MessageId
        Dim msg As String
        msg = GetResource(strResCode)

        Return msg
    End Function

    Public Shared Function GetResourceMessage(ByVal baseNameSpace As String, ByVal _MessageId As String) As String

        Dim strResCode As String

        ' A Nothing or empty namespace makes the message id alone the key.
        If baseNameSpace Is Nothing OrElse baseNameSpace.Equals("") Then
            strResCode = _MessageId
        Else
            strResCode = baseNameSpace + ".Message." + _MessageId
        End If

        Dim msg As String
        msg = GetResource(strResCode)

        Return msg
    End Function

    Private Shared Function GetResourceTran(ByVal objCultureInfo As CultureInfo, ByVal strResourceCode As String) As String
        Dim strResourceString As String

        Try
            strResourceString = myResourceManager.GetString(strResourceCode, objCultureInfo)
        Catch Exp As System.Resources.MissingManifestResourceException
            strResourceString = ""
        End Try
        Return strResourceString
    End Function

    Public Shared Sub setComboBoxItem(ByVal target As ListControl, ByVal itemList As ArrayList)

        target.DataSource = itemList

        ' The items in itemList must expose properties named DisplayMember and ValueMember for the
        ' bound control to show their text and values.
        target.DisplayMember = "DisplayMember"
        target.ValueMember = "ValueMember"

    End Sub

End Class
End Namespace
