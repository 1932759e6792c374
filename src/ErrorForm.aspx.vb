Imports System.Web
Imports System.Web.UI

''' <summary>Ayurveda/ErrorForm.aspx: shows the message a page that could not load sends in the query string.</summary>
Public Class ErrorForm
    Inherits System.Web.UI.Page

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        writer.Write("<!DOCTYPE html><html><head><title>Error</title></head><body><h1>Error</h1><p id=""Message"">" &
                     HttpUtility.HtmlEncode(Request("Message")) & "</p></body></html>")
    End Sub
End Class
