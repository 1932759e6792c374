' STAND-IN for the hospital's sign-in service, which is not part of this project and not here. It serves /Login.aspx:
' a person enters the codes that the pages read from the session, and is sent back to ReturnUrl. It checks no password.
Imports System.Web
Imports System.Web.UI

Public Class Login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared ReadOnly Fields As String() = {"UserCode", "HoCode", "OutletCode", "BillCounterCode"}

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.HttpMethod = "POST" Then
            For Each field As String In Fields
                Session(field) = Request.Form(field)
            Next
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/"))
        End If
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        writer.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><h1>Sign in (stand-in)</h1><form method=""post"">")
        For Each field As String In Fields
            writer.Write("<p><label>" & field & " <input name=""" & field & """ id=""" & field & """ /></label></p>")
        Next
        writer.Write("<button type=""submit"" id=""SignIn"">Sign in</button></form></body></html>")
    End Sub
End Class
