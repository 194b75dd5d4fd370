Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Public Partial Class AutoClose
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub cmdAutoClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAutoClose.Click
        'only sending this 'close popup window' command if lower level window was launched from another page, otherwise you want to go full back to the parent (top)
        'BUT you can use the lower level close command to close any 'init' command...
        Dim sScriptBlock As String

        ' Runs inside the popup's iframe, so parent reaches the Colorbox of the page that opened
        ' it and closes that popup.
        sScriptBlock = "<script language = javascript> parent.$.fn.colorbox.close(); </script>"

        Me.RegisterStartupScript("CloseIt", sScriptBlock)

    End Sub
End Class
