' Stand-in for AjaxControlToolkit's ConfirmButtonExtender, with only the members the News page
' uses. A click on the target control asks the browser's confirm() with ConfirmText, and the
' click goes no further when the prompt is declined.
<TargetControlType(GetType(IButtonControl))>
Public Class ConfirmButtonExtender
    Inherits ExtenderControl

    Public Property ConfirmText As String

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        ' Button, LinkButton and ImageButton each have OnClientClick.
        Dim target As Object = NamingContainer.FindControl(TargetControlID)
        target.OnClientClick = "return confirm(" & HttpUtility.JavaScriptStringEncode(ConfirmText, True) & ");"
    End Sub

    Protected Overrides Function GetScriptDescriptors(ByVal targetControl As Control) As IEnumerable(Of ScriptDescriptor)
        Return New ScriptDescriptor() {}
    End Function

    Protected Overrides Function GetScriptReferences() As IEnumerable(Of ScriptReference)
        Return New ScriptReference() {}
    End Function
End Class
