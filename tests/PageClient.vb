Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>A browser's part for the tests: a session with the site, the last page it got, and postbacks with that page's form fields.</summary>
Public Class PageClient
    ''' <summary>
    ''' Every request resolves against this base; the SITE_URL environment variable wins over the
    ''' local default.
    ''' </summary>
    Public Shared ReadOnly SiteUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    ''' <summary>
    ''' A relative path, so it resolves against SiteUrl. The tests pair AE=A with a fresh booking
    ''' and AE=E plus AppSerial with an existing one. Time=09:30-15 is read by the page as a start
    ''' and a slot length.
    ''' </summary>
    Public Const NewBookingUrl As String = "/Ayurveda/NewAyurAppointment.aspx?Ecode=M01&Date=15/01/2027&Time=09:30-15&AE=A"
    ''' <summary>
    ''' Each PageClient owns one client whose cookie container keeps the session cookie from sign-in
    ''' for later requests. The handler follows redirects by default, which is why Url can end on
    ''' the login or error page.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(SiteUrl)}
    ''' <summary>
    ''' Html and Url are overwritten by every response in Take, and PostBack reads both, so a
    ''' postback always targets the last page received.
    ''' </summary>
    Public Property Html As String = ""
    Public Property Url As String = ""

    Public Function [Get](ByVal path As String) As String
        ' Blocks on Result, so each test step runs in order.
        Return Take(_client.GetAsync(path).Result)
    End Function

    Public Function SignIn(ByVal path As String) As String
        ' Fetches the page first; without a session this lands on the login page, so Url becomes
        ' that page with its ReturnUrl.
        [Get](path)
        ' Posts the sign-in fields to whatever page Url now holds; after success the site
        ' redirects back, and the tests check that Url equals the requested path.
        Return Post(Url, New Dictionary(Of String, String) From {{"UserCode", "tester"}, {"HoCode", "01"}, {"OutletCode", "O1"}, {"BillCounterCode", "B1"}})
    End Function

    ''' <summary>Posts the page back as a browser does: its fields, changed by the given ones, with __EVENTTARGET and __EVENTARGUMENT.</summary>
    Public Function PostBack(ByVal target As String, Optional ByVal changes As Dictionary(Of String, String) = Nothing, Optional ByVal argument As String = "") As String
        ' Starting from the current page's fields carries its hidden inputs back, as a browser
        ' would.
        Dim fields As Dictionary(Of String, String) = FormFields()
        fields("__EVENTTARGET") = target
        fields("__EVENTARGUMENT") = argument
        ' Changes go in last, so a caller can override any field, including the two event fields.
        If changes IsNot Nothing Then
            For Each change In changes
                ' The indexer adds or replaces, so keys the page lacks are posted too, such as an
                ' image button's .x and .y.
                fields(change.Key) = change.Value
            Next
        End If
        Return Post(Url, fields)
    End Function

    Private Function Post(ByVal path As String, ByVal fields As Dictionary(Of String, String)) As String
        ' FormUrlEncodedContent sends the same urlencoded body a browser form sends.
        Return Take(_client.PostAsync(path, New FormUrlEncodedContent(fields)).Result)
    End Function

    Private Function Take(ByVal response As HttpResponseMessage) As String
        ' After redirects, RequestMessage is the final request, so Url is the path and query of
        ' the page actually shown.
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>The fields a browser posts: enabled inputs (checkboxes when ticked), selects' chosen options, text areas.</summary>
    Public Function FormFields(Optional ByVal withDisabled As Boolean = False) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        ' The first alternative matches paired tags (group 1 the tag, 2 its attributes, 3 the
        ' inner text); the second matches lone input tags, with attributes in group 4. The lazy
        ' inner match stops at the first closing tag of the same kind.
        For Each tag As Match In Regex.Matches(Html, "<(input|select|textarea)\b([^>]*)>(.*?)</\1>|<input\b([^>]*)>", RegexOptions.Singleline)
            ' Only one of groups 2 and 4 matched, so joining them gives that tag's attributes.
            Dim attributes As String = tag.Groups(2).Value & tag.Groups(4).Value
            Dim name As String = Attribute(attributes, "name"), type As String = Attribute(attributes, "type")
            ' Nameless tags are dropped. So are buttons, since a click is simulated through
            ' __EVENTTARGET or added keys. "disabled" is found as a substring anywhere in the
            ' attributes.
            If name Is Nothing OrElse (attributes.Contains("disabled") AndAlso Not withDisabled) OrElse type = "image" OrElse type = "submit" OrElse type = "button" Then Continue For
            If tag.Groups(1).Value = "select" Then
                ' First looks for the selected option in the attribute order ASP.NET renders.
                ' Failing that, it takes the first option with a value, as a browser posts when
                ' nothing is selected. A select with no options is left out.
                Dim chosen As Match = Regex.Match(tag.Groups(3).Value, "<option selected=""selected"" value=""([^""]*)""")
                If Not chosen.Success Then chosen = Regex.Match(tag.Groups(3).Value, "<option[^>]* value=""([^""]*)""")
                If chosen.Success Then fields(name) = HttpUtility.HtmlDecode(chosen.Groups(1).Value)
            ElseIf tag.Groups(1).Value = "textarea" Then
                ' Leading CR and LF are stripped, since the markup puts a newline right after the
                ' opening tag that is not part of the value.
                fields(name) = HttpUtility.HtmlDecode(tag.Groups(3).Value.TrimStart(ControlChars.Cr, ControlChars.Lf))
            ElseIf type <> "checkbox" OrElse attributes.Contains("checked") Then
                ' Attribute returns Nothing when there is no value, and HtmlDecode passes Nothing
                ' through. A checkbox then posts "on" and any other input posts an empty string.
                fields(name) = If(HttpUtility.HtmlDecode(Attribute(attributes, "value")), If(type = "checkbox", "on", ""))
            End If
        Next
        Return fields
    End Function

    ''' <summary>The values of the select's options.</summary>
    Public Function Options(ByVal name As String) As String()
        ' The name goes into the pattern unescaped, and the select must have name first in its
        ' tag. With no match, list.Value is empty and the result is an empty array.
        Dim list As Match = Regex.Match(Html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline)
        ' Every value attribute inside the select, in document order.
        Return Regex.Matches(list.Value, "value=""([^""]*)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    ''' <summary>How many rows of patients the page shows.</summary>
    Public Function PatientRows() As Integer
        ' Counts item and alternating-item rows by their class, so header and pager rows are
        ' excluded; the paging test expects 10 on page one.
        Return Regex.Matches(Html, "<tr class=""grd(Alt)?ItemStyle DocRow""").Count
    End Function

    Private Shared Function Attribute(ByVal attributes As String, ByVal name As String) As String
        ' \b stops a name from matching at the end of a longer word. Only the first occurrence is
        ' used, and Nothing when absent, which is how FormFields spots nameless tags.
        Dim found As Match = Regex.Match(attributes, "\b" & name & "=""([^""]*)""")
        Return If(found.Success, found.Groups(1).Value, Nothing)
    End Function

    ''' <summary>The text of the element with that id, tags dropped and spaces folded.</summary>
    Public Function Text(ByVal id As String) As String
        ' The content runs to the first closing tag of one of the listed kinds. With no match,
        ' Groups(1) is empty and the result is an empty string.
        Dim found As Match = Regex.Match(Html, "id=""" & id & """[^>]*>(.*?)</(h1|label|div|span|table|p)>", RegexOptions.Singleline)
        ' Tags become spaces rather than vanishing, so adjacent cells stay apart:
        ' "<td>A</td><td>B</td>" gives "A B".
        Return Regex.Replace(Regex.Replace(found.Groups(1).Value, "<[^>]*>", " "), "\s+", " ").Trim
    End Function
End Class
