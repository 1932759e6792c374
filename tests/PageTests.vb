Imports System.Text.RegularExpressions
Imports Cylaza.Mediware.CAS.Domain

''' <summary>One test a job of the page, through HTTP against the site on the test database, posting back as a browser does.</summary>
Public Class PageTests
    ''' <summary>
    ''' xUnit builds a new instance per test, so each Fact gets its own client and session.
    ''' </summary>
    Private ReadOnly Page As New PageClient

    Private Function Search(ByVal field As String, ByVal value As String) As String
        ' Only the given field changes; other search boxes keep the current page's values, which
        ' is why the tests clear between searches.
        Return Page.PostBack("btnSearch", New Dictionary(Of String, String) From {{field, value}})
    End Function

    Private Function Choose(ByVal ptNo As String) As String
        ' The chosen patient number goes in the hidden hidpatno field, with btnselect as the event
        ' target.
        Return Page.PostBack("btnselect", New Dictionary(Of String, String) From {{"hidpatno", ptNo}})
    End Function

    Private Function AddProcedure(ByVal code As String) As String
        ' Sets the procedure dropdown, then raises the add-procedure button's event.
        Return Page.PostBack("btnaddproced", New Dictionary(Of String, String) From {{"cmbProcedure", code}})
    End Function

    <Fact>
    Public Sub NoSessionSignsInThenComesBack()
        Page.Get(PageClient.NewBookingUrl)
        ' Without a session the site redirects to its login page with a ReturnUrl.
        Assert.StartsWith("/Login.aspx?ReturnUrl=", Page.Url)
        Page.SignIn(PageClient.NewBookingUrl)
        ' After sign-in the redirect returns to the exact path and query requested.
        Assert.Equal(PageClient.NewBookingUrl, Page.Url)
    End Sub

    <Fact>
    Public Sub OpenNewBooking()
        Page.SignIn(PageClient.NewBookingUrl)
        Assert.Equal("Shirodhara Table 1", Page.Text("lblMachineName"))
        Assert.Equal("Shirodhara Table", Page.Text("lblMachineType"))
        Assert.Equal("15/01/2027", Page.Text("lblAppDate"))
        Assert.Equal("15 Minutes", Page.Text("lblAppDuration"))
        ' A 09:30 start with a 15-minute slot gives end times that step by 15 minutes from 09:45.
        Assert.Equal({"09:45", "10:00", "10:15"}, Page.Options("cmbSlotTimeTo"))
        ' Checked as raw substrings of the markup; the AppSearch id marks the patient search
        ' panel, which the edit test expects to be absent.
        For Each shown As String In {"Dr. Meera Varma", "Takradhara", "Mrs.", "Lakeside Clinic", "Dr. Thomas Mathew", "id=""AppSearch"""}
            Assert.Contains(shown, Page.Html)
        Next
        Assert.DoesNotContain("Baby", Page.Html)
        Assert.DoesNotContain("Swedana", Page.Html)
    End Sub

    <Fact>
    Public Sub SearchByEachCriterionAndItsMessages()
        Page.SignIn(PageClient.NewBookingUrl)
        ' An empty search gives the no-criteria message rather than listing everyone.
        Assert.Contains("Give atleast one criteria", Search("txtSearchFullName", ""))
        Assert.Contains("Invalid Date Format", Search("txtSearchDOB", "31/02/1980"))
        Assert.Contains("No patient found in given criteria", Search("txtSearchFullName", "Nobody"))
        ' Clears the boxes so the bad name above is not posted with the next search.
        Page.PostBack("btnClear")
        Search("txtSearchPatientID", "1")
        ' The short ID "1" comes back padded to the full patient number in the search box script.
        Assert.Contains("$('#txtSearchPatientID').val('AY00000001')", Page.Html)
        Assert.Contains(">AY00000001</td>", Page.Html)
        ' The padded ID matches exactly, so an ID that merely contains it is not listed.
        Assert.DoesNotContain(">AY00000010</td>", Page.Html)
        ' Each triple holds a search box, its value and a name expected in the results; the email
        ' and gender values are partial.
        For Each criterion In {({"txtSearchMobile", "9847000016", "Lakshmi Iyer"}), ({"txtSearchGender", "f", "Beena Nair"}),
                               ({"txtSearchDOB", "05/05/1975", "Ganesh Nair"}), ({"txtSearchEmail", "keerthi@", "Keerthi Nair"}),
                               ({"txtSearchNationality", "Omani", "Ganesh Nair"})}
            ' Clearing first makes each search use only its own criterion.
            Page.PostBack("btnClear")
            Assert.Contains(">" & criterion(2) & "</td>", Search(criterion(0), criterion(1)))
        Next
        ' After the last search, the first patient's row must not be among the results.
        Assert.DoesNotContain(">Anil Nair</td>", Page.Html)
    End Sub

    <Fact>
    Public Sub PageThroughResults()
        Page.SignIn(PageClient.NewBookingUrl)
        Search("txtSearchFullName", "Nair")
        Assert.Equal(10, Page.PatientRows())
        ' The grid pager raises its postback with the argument Page$2; the same search gives 3
        ' rows on page two.
        Page.PostBack("grdPatients", Nothing, "Page$2")
        Assert.Equal(3, Page.PatientRows())
        Assert.Contains(">Sanju Nair</td>", Page.Html)
    End Sub

    <Fact>
    Public Sub ClearSearchFields()
        Page.SignIn(PageClient.NewBookingUrl)
        Search("txtSearchFullName", "Nair")
        ' Mobile is posted with a value alongside Clear to show that Clear empties it anyway.
        Page.PostBack("btnClear", New Dictionary(Of String, String) From {{"txtSearchMobile", "98"}})
        Assert.Equal("", Page.FormFields()("txtSearchFullName"))
        Assert.Equal("", Page.FormFields()("txtSearchMobile"))
        Assert.Equal(0, Page.PatientRows())
    End Sub

    <Fact>
    Public Sub ChoosePatientShowsDetailsHistoryAndMessages()
        Page.SignIn(PageClient.NewBookingUrl)
        Choose("AY00000001")
        ' Includes disabled inputs so the chosen patient's details can be read even if rendered
        ' disabled.
        Dim fields As Dictionary(Of String, String) = Page.FormFields(True)
        Assert.Equal("Anil Nair", fields("txtFirstName"))
        Assert.Equal("12/03/1980", fields("txtDOB"))
        Assert.Equal("12 Temple Road, Kochi", fields("txtAddress"))
        Assert.Equal("D02", fields("cmbDoctor"))
        Assert.Equal("AY00000001", fields("txtPatientId"))
        ' Expected days: add the shown years and months to the birth date, then count days to
        ' today, so the check holds on any run day.
        Assert.Equal(CStr(DateDiff(DateInterval.Day, New Date(1980, 3, 12).AddYears(CInt(fields("txtAgeYears"))).AddMonths(CInt(fields("txtAgeMonths"))), Date.Today)), fields("txtAgeDays"))
        Assert.Equal("General", Page.Text("lblPatientType"))
        Assert.Contains("Reserved", Page.Text("AppHistoryGrid"))
        Assert.Contains("Completed", Page.Text("AppHistoryGrid"))

        ' Reloading the form gives each choice a fresh page without the previous patient's state.
        Page.Get(PageClient.NewBookingUrl)
        Choose("AY00000016")
        Assert.Contains("$('#divPMessage').html('Allergic To Sesame Oil').show();", Page.Html)
        ' An OK-type message keeps the save button; the next case shows a close-type message
        ' removing it.
        Assert.Contains("$('#btnMsgOK').show();", Page.Html)
        Assert.Contains("id=""btnSaveAppointment""", Page.Html)
        Page.Get(PageClient.NewBookingUrl)
        Choose("AY00000015")
        ' &#39; is the HTML-encoded apostrophe the page renders into the script.
        Assert.Contains("$('#divPMessage').html('Outstanding Dues, Contact Billing&#39;s Desk');", Page.Html)
        Assert.Contains("$('#btnMsgClose').show();", Page.Html)
        Assert.DoesNotContain("id=""btnSaveAppointment""", Page.Html)
        Page.Get(PageClient.NewBookingUrl)
        Choose("AY00000014")
        Assert.Contains("Patient already entered in Death register unable to take appointment", Page.Html)
        ' For a patient in the death register, details are not loaded into the form.
        Assert.NotEqual("Ravi Menon", Page.FormFields(True)("txtFirstName"))
    End Sub

    <Fact>
    Public Sub ChangeEndTimeChangesDuration()
        Page.SignIn(PageClient.NewBookingUrl)
        ' Posting the dropdown as its own event target simulates its autopostback; 09:30 to 10:15
        ' is 45 minutes.
        Page.PostBack("cmbSlotTimeTo", New Dictionary(Of String, String) From {{"cmbSlotTimeTo", "10:15"}})
        Assert.Equal("45 Minutes", Page.Text("lblAppDuration"))
    End Sub

    <Fact>
    Public Sub AddAndRemoveProcedures()
        Page.SignIn(PageClient.NewBookingUrl)
        ' Choosing a procedure returns a script that calls AddProcedure.
        Page.PostBack("cmbProcedure", New Dictionary(Of String, String) From {{"cmbProcedure", "P102"}})
        Assert.Contains("AddProcedure();", Page.Html)
        AddProcedure("P102")
        AddProcedure("P101")
        ' Repeater rows are counted by their hidden code fields; the pattern matches ctl00 to
        ' ctl09.
        Assert.Equal(2, Regex.Matches(Page.Html, "name=""RptProcedure\$ctl0\d\$hidpdcode""").Count)
        AddProcedure("P101")
        ' Adding a code already in the list warns, and the count stays 2.
        Assert.Contains("ShowError('Warning','Procedure Already Added.');", Page.Html)
        Assert.Equal(2, Regex.Matches(Page.Html, "name=""RptProcedure\$ctl0\d\$hidpdcode""").Count)
        Dim fields As Dictionary(Of String, String) = Page.FormFields()
        ' An image button click posts name.x and name.y coordinates, here for the ctl01 item's
        ' delete image.
        fields.Add("RptProcedure$ctl01$imgDel.x", "3")
        fields.Add("RptProcedure$ctl01$imgDel.y", "3")
        ' An empty event target leaves the image coordinates as the only sign of the click.
        Page.PostBack("", fields)
        ' Searching only after the repeater's id keeps the dropdown's own option values out of the
        ' check.
        Assert.DoesNotContain("value=""P102""", Page.Html.Substring(Page.Html.IndexOf("id=""RptProcedure")))
        Assert.Contains("value=""P101"" />", Page.Html)
    End Sub

    ''' <summary>
    ''' Reads the database directly to check what the page stored.
    ''' </summary>
    Private Shared ReadOnly Ayur As New AyurvedaBLL

    Shared Sub New()
        ' Under Mono the first web request of the test process hides the test's own configuration: read the database's before it.
        Ayur.GetDoctorsForAyurveda()
    End Sub

    ''' <summary>The booking of the machine that starts at hhmm on the sample date and is not cancelled.</summary>
    Private Function BookingAt(ByVal machine As String, ByVal hhmm As Integer) As AyurvedaDto
        Dim sampleDate As New Date(2027, 1, 15)
        ' Rows are filtered by start time as an hhmm integer, e.g. 1300 for 13:00; the first
        ' match's BK_SLNO loads the booking, and no match throws on index 0.
        Return Ayur.GetAppoinmentDTO(Ayur.GetAppointmentForMachine(machine, sampleDate, sampleDate).Select("[ApBk_AppNFrom]=" & hhmm & " AND [BOOK_CANCEL]='N'")(0)("BK_SLNO"))
    End Function

    Private Function Procedures(ByVal serial As Long) As String
        ' Codes are sorted and comma-joined, so the comparison ignores storage order, e.g.
        ' "P101,P102".
        Return String.Join(",", Ayur.GetAyurvedaProcedures(serial).Rows.Cast(Of DataRow).Select(Function(row) row("PDCODE").ToString).OrderBy(Function(code) code))
    End Function

    <Fact>
    Public Sub SaveValidatesThenStoresTheBooking()
        Page.SignIn("/Ayurveda/NewAyurAppointment.aspx?Ecode=M02&Date=15/01/2027&Time=13:00-30&AE=A")
        ' Each step holds a field, a bad value, a good value and the expected message.
        Dim steps = {({"cmbSalutation", "0", "S03", "Please Select Title"}), ({"txtFirstName", "", "Asha Kumar", "Please Enter Patient Name"}),
                     ({"txtMobile", "", "+9681234567", "Please Enter Mobile Number"}), ({"txtDOB", "", "01/06/1990", "Please Enter DOB"}),
                     ({"txtEmail", "asha@", "As@example.com", "Please Enter a Valid Email ID"}),
                     ({"cmbProcedure", "0", "0", "Please Select a Procedure"}), ({"DdlGender", "--Select--", "F", "Please Select a Gender"})}
        Dim form As New Dictionary(Of String, String)
        ' Each save posts the step's bad value with every earlier field already fixed, so that
        ' step's message must appear.
        For Each [step] As String() In steps
            form([step](0)) = [step](1)
            Page.PostBack("btnSaveAppointment", form)
            Assert.Contains([step](3), Page.Html)
            form([step](0)) = [step](2)
            ' A procedure is fixed by adding one to the list, not by the dropdown's value.
            If [step](0) = "cmbProcedure" Then AddProcedure("P202")
        Next
        form("txtAddress") = "Kochi"
        form("cmbDoctor") = "D03"
        Page.PostBack("btnSaveAppointment", form)
        Assert.Contains("ShowError('Info','Data saved successfully');", Page.Html)
        Dim saved As AyurvedaDto = BookingAt("M02", 1300)
        ' A patient typed in without choosing one is stored with an empty patient number.
        Assert.Equal("", saved.PatientNo)
        Assert.Equal("Asha Kumar", saved.PatientName)
        Assert.Equal("Kochi", saved.Address1)
        ' Time=13:00-30 gives an end at 13:30.
        Assert.Equal(New Date(2027, 1, 15, 13, 30, 0), saved.ToTime)
        Assert.Equal("D03", saved.DoCode)
        Assert.Equal("P202", Procedures(saved.BK_SlNo))

        Page.Get("/Ayurveda/NewAyurAppointment.aspx?Ecode=M02&Date=15/01/2027&Time=14:00-30&AE=A")
        Choose("AY00000009")
        AddProcedure("P203")
        ' The chosen patient fills the form, so saving needs no other fields.
        Page.PostBack("btnSaveAppointment")
        Assert.Contains("Data saved successfully", Page.Html)
        saved = BookingAt("M02", 1400)
        Assert.Equal("AY00000009", saved.PatientNo)
        ' The salutation comes from the chosen patient's record.
        Assert.Equal("S01", saved.SalutationCode)
        Assert.Equal("P203", Procedures(saved.BK_SlNo))
    End Sub

    <Fact>
    Public Sub OpenAndEditExistingBooking()
        ' AE=E with AppSerial opens the stored booking for editing.
        Page.SignIn("/Ayurveda/NewAyurAppointment.aspx?Ecode=M01&Date=15/01/2027&Time=09:00-15&AE=E&AppSerial=2&AppLhCode=01")
        Dim fields As Dictionary(Of String, String) = Page.FormFields(True)
        Assert.Equal("Anil Nair", fields("txtFirstName"))
        Assert.Equal("Second sitting", fields("txtRemarks"))
        Assert.Equal("09:30", fields("cmbSlotTimeTo"))
        Assert.Equal("D02", fields("cmbDoctor"))
        Assert.Equal("E", fields("hdnMode"))
        Assert.Equal("30 Minutes", Page.Text("lblAppDuration"))
        Assert.Contains("value=""P101"" />", Page.Html)
        Assert.Contains("value=""P102"" />", Page.Html)
        Assert.Contains("Reserved", Page.Text("AppHistoryGrid"))
        Assert.DoesNotContain("id=""AppSearch""", Page.Html)

        ' Born 30 years ago tomorrow: 29 years, 11 months and some days old.
        Dim dob As Date = Date.Today.AddDays(1).AddYears(-30)
        Page.PostBack("btnSaveAppointment", New Dictionary(Of String, String) From {{"txtRemarks", "Edited sitting"}, {"cmbSlotTimeTo", "09:30"}, {"txtDOB", dob.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)}})
        Assert.Contains("Data saved successfully", Page.Html)
        Assert.Equal("Edited sitting", Ayur.GetAppoinmentDTO(2).Remarks)
        ' Reloads the same URL so the ages are read from a fresh page, not the save response.
        Page.Get(Page.Url)
        fields = Page.FormFields(True)
        ' One day short of 30 years gives 29 years and 11 months; the days are counted from that
        ' point to today.
        Assert.Equal({"29", "11", CStr(DateDiff(DateInterval.Day, dob.AddYears(29).AddMonths(11), Date.Today))}, {fields("txtAgeYears"), fields("txtAgeMonths"), fields("txtAgeDays")})
        Assert.Equal("P101,P102", Procedures(2))
        ' The patient's history on the sample date should hold two rows after the edit.
        Assert.Equal(2, Ayur.GetMachineAppointmentHistory("AY00000001", New Date(2027, 1, 15), 500, False).Rows.Count)
    End Sub

    <Fact>
    Public Sub CopyKeepsAndCutCancelsTheOriginal()
        ' CopyMode=C opens the booking with an empty hdnMode, so saving adds a new booking.
        Page.SignIn("/Ayurveda/NewAyurAppointment.aspx?Ecode=M01&Date=15/01/2027&Time=11:15-15&AE=E&AppSerial=3&AppLhCode=01&CopyMode=C")
        Assert.Equal("", Page.FormFields()("hdnMode"))
        Assert.Contains("value=""P103"" />", Page.Html)
        Page.PostBack("btnSaveAppointment")
        Assert.Contains("Data saved successfully", Page.Html)
        Dim copy As AyurvedaDto = BookingAt("M01", 1115)
        Assert.Equal("Beena Nair", copy.PatientName)
        Assert.Equal("P103", Procedures(copy.BK_SlNo))
        ' Copy leaves the source booking uncancelled.
        Assert.False(Ayur.GetAppoinmentDTO(3).Cancelled)

        ' CopyMode=X saves a new booking with the procedures and cancels the source.
        Page.Get("/Ayurveda/NewAyurAppointment.aspx?Ecode=M02&Date=15/01/2027&Time=10:30-30&AE=E&AppSerial=5&AppLhCode=01&CopyMode=X")
        Page.PostBack("btnSaveAppointment")
        Assert.Contains("Data saved successfully", Page.Html)
        Assert.Equal("P201,P202,P203", Procedures(BookingAt("M02", 1030).BK_SlNo))
        Assert.True(Ayur.GetAppoinmentDTO(5).Cancelled)
    End Sub

    <Fact>
    Public Sub UnknownMachineGoesToErrorForm()
        Page.SignIn("/Ayurveda/NewAyurAppointment.aspx?Ecode=XX&Date=15/01/2027&Time=09:30-15&AE=A")
        ' An unknown machine code redirects to the error form with its message.
        Assert.StartsWith("/Ayurveda/ErrorForm.aspx", Page.Url)
        Assert.Equal("Failed to Load Appointment Details.", Page.Text("Message"))
    End Sub
End Class
