Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' Web page for booking or changing a treatment-machine appointment. A first GET reads its query
''' string (Ecode, Date, Time, AE, AppSerial, AppLhCode, CopyMode), loads the machine and the free
''' end times, and, when AE is "E", fills the form from the stored booking. Later postbacks handle
''' patient search and selection, adding or removing procedures, changing the end time and saving.
''' State that must survive postbacks lives in hidden inputs, labels and control view state, because
''' the BLL fields below are new objects on every request.
''' </summary>
Public Class NewAyurAppointment
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents txtSearchPatientID As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchMobile As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchFullName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchGender As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchDOB As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchEmail As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchNationality As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnSearch As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents btnClear As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents AppSearch As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    ''' <summary>
    ''' Set on the client when a row of grdPatients is chosen; btnselect_ServerClick reads it as the
    ''' patient number to load.
    ''' </summary>
    Protected WithEvents hidpatno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents grdPatients As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents SearchListDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents cmbSalutation As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblPatientType As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtFirstName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtMobile As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtEmail As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents chkreference As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents cmbRefDoctor As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmbRefHospital As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents chkConfirm As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents txtconfirmationremarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtDOB As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtAgeYears As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtAgeMonths As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtAgeDays As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents DdlGender As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtAddress As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtRemarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    ''' <summary>
    ''' Holds the chosen or stored patient number across postbacks; SaveAppoinment copies it into
    ''' _AyurDto.PatientNo only when it is not empty.
    ''' </summary>
    Protected WithEvents txtPatientId As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtArrived As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Set to "E" only when the page opens an existing booking without CopyMode; SaveAppoinment
    ''' passes it on as EditMode, so in every other case EditMode is whatever the posted field
    ''' holds, normally empty.
    ''' </summary>
    Protected WithEvents hdnMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents AppContentDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents AppHistoryGrid As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents AppHistoryDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents btnselect As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents btnSaveAppointment As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents UpdatePanel6 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents hidmonthage As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddayage As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidyearage As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddob As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidSex As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Stored end time ("HH:mm") of the booking being opened; SaveAppoinment joins it with the
    ''' appointment date and sends it as OldToTime.
    ''' </summary>
    Protected WithEvents hidoldtotime As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblAppDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAppStartTimeCaption As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAppStartTime As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAppEndTimeCaption As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents cmbSlotTimeTo As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmbDoctor As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmbProcedure As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnadd As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnaddproced As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents RptProcedure As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents lblStotDurCaption As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAppDuration As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblMachineName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblMachineType As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAE As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Machine and equipment-type codes come from the first machine row on the first load. Every
    ''' later postback, including save and procedure loading, reads them back from these hidden
    ''' fields.
    ''' </summary>
    Protected WithEvents hdnMachineCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnEqTypeCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents UpdatePanel3 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents AppRightDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents NewAppointment As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' These BLL and DTO objects are created again for each request. Nothing loaded into them on
    ''' the first GET is still there at a later postback.
    ''' </summary>
    Private AyurBll As New AyurvedaBLL
    Private _cssdBll As New CssdBLL
    Private _Salutation As New SalutationBLL
    ''' <summary>
    ''' Set only on the first load and only in FixedSlots mode, to the number after the "HH:mm-"
    ''' prefix of the Time parameter.
    ''' </summary>
    Private nScheduleDuration As Integer
    Dim _genFun As New GenFunction
    Dim _HospitalSettingDto As New HospitalSettingsDto
    Private _SettingBll As New SettingsBLL
    ''' <summary>
    ''' Filled from the stored booking on an "E" load, or field by field from the form in
    ''' SaveAppoinment. Any member the form does not set keeps the value the new DTO starts with.
    ''' </summary>
    Private _AyurDto As New AyurvedaDto

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The session check runs before anything else on every request, including postbacks.
        _genFun.CheckSession()
        ' The history panel is hidden on every request. Each handler that rebinds or keeps the
        ' grid has to show it again, as cmbSlotTimeTo_SelectedIndexChanged does.
        AppHistoryDiv.Visible = False
        Dim dtstart As Date
        Dim dtend As Date
        Dim endTime As Date
        Dim tmStartTime As Date
        ' Everything in this block runs on the first GET only. The dropdowns, labels and hidden
        ' fields it fills are carried to later postbacks by view state and form posts.
        If Not IsPostBack Then
            Dim _DoctorBLL As New Cylaza.Mediware.CAS.Domain.DoctorBLL
            Dim _AppointmentBLL As New AppointmentBLL
            Dim _ScheduleBLL As New ScheduleBLL
            Dim dbTable As New DataTable
            Dim dbTable1 As New DataTable
            Dim _SpecialityBll As New SpecialityBLL
            Dim _Criteria As New Criteria
            Try
                ' The doctor and reference dropdowns must be bound before the "E" branch sets
                ' their SelectedValue. Otherwise that value has no item to match.
                LoadComboboxes()
                _HospitalSettingDto = _SettingBll.GetHospitalSettings()
                _Criteria.Clear()
                ' The first load lists only active salutations. btnselect_ServerClick later
                ' rebinds the list with an empty criteria.
                _Criteria.Add("Active", "=", "Y", "")
                dbTable = _Salutation.RetrieveAsDt(_Criteria)
                cmbSalutation.DataSource = dbTable
                cmbSalutation.DataTextField = "SaAlias"
                cmbSalutation.DataValueField = "SaCode"
                cmbSalutation.DataBind()
                cmbSalutation.Items.Insert(0, New ListItem("--Select--", 0))
                cmbSalutation.SelectedIndex = 0
                ' Only the first returned row is used, so an Ecode that matches no machine makes
                ' Rows(0) throw, and the Catch below sends the user to the error page.
                dbTable = _cssdBll.GetMachines("A", Request("Ecode").Trim)
                lblAppDate.InnerText = Request("Date")
                ' Time is expected as "HH:mm-<duration>". For example "10:00-15" gives the start
                ' "10:00" here and the text "15" at Substring(6). This duration text is replaced
                ' at the end of the block once an end time is selected.
                lblAppStartTime.InnerText = Request("Time").Trim().Substring(0, 5)
                hdnMachineCode.Value = dbTable.Rows(0)("EQ_CODE").ToString
                lblMachineName.InnerHtml = StrConv(dbTable.Rows(0)("EQ_NAME").ToString, VbStrConv.ProperCase)
                lblMachineType.InnerHtml = dbTable.Rows(0)("EQ_TYPE").ToString
                hdnEqTypeCode.Value = dbTable.Rows(0)("EQ_TYPE_CODE").ToString
                lblAppDuration.InnerText = Request("Time").Trim().Substring(6)
                If _HospitalSettingDto.AppointmentMode = HospitalSettingsDto.AppointmentModes.FixedSlots Then
                    nScheduleDuration = Val(Request("Time").Trim().Substring(6))
                End If
                ' AE = "E" opens an existing booking identified by AppSerial. Any other value, or
                ' none, takes the Else branch for a new appointment with patient search enabled.
                If Request("AE") = "E" Then
                    lblAE.InnerText = "E"
                    AppSearch.Visible = False
                    ' For an existing booking the name, address and salutation start disabled, and
                    ' the search panel is hidden.
                    ControlLock(True)
                    _Criteria.Clear()
                    _Criteria.Add("ApBk_SLNO", "=", Request("AppSerial"), "And")
                    _Criteria.Add("ApBk_LocalHospitalCode", "=", Request("AppLhCode"), "")
                    ' The stored booking is loaded by AppSerial alone.
                    _AyurDto = AyurBll.GetAppoinmentDTO(Request("AppSerial"))
                    ' A booking with an empty patient number is shown as "New Patient", with no
                    ' history and no patient type. Only a non-empty trimmed number triggers the
                    ' lookups below.
                    If _AyurDto.PatientNo.ToString.Length > 0 Then
                        lblPatientID.InnerText = "Patient ID: " & _AyurDto.PatientNo.ToString.Trim()
                        lblPatientID.Visible = True
                        txtPatientId.Value = _AyurDto.PatientNo
                        If _AyurDto.PatientNo.ToString.Trim.Length > 0 Then
                            ' Both calls parse the same date: lblAppDate was set from
                            ' Request("Date") above. The history lookup takes the date parsed into
                            ' dtstart.
                            _genFun.ConvertToDate(lblAppDate.InnerHtml, dtstart, "dd/MM/yyyy")
                            _genFun.ConvertToDate(Request("Date"), dtend, "dd/MM/yyyy")
                            Dim dtHistory As DataTable = AyurBll.GetMachineAppointmentHistory(_AyurDto.PatientNo, dtstart, 500, False)
                            AppHistoryGrid.DataSource = dtHistory
                            AppHistoryGrid.DataBind()
                            ' BindGridColor must run after DataBind, because it reads and colours
                            ' the rendered grid rows.
                            BindGridColor()
                            If dtHistory.Rows.Count > 0 Then
                                AppHistoryDiv.Visible = True
                            Else
                                AppHistoryDiv.Visible = False
                            End If
                            Dim _PatientBLL As New PatientBLL
                            Dim pPatientTypeCode As String = ""
                            Dim dtPatient As New DataTable
                            Dim dtPatientType As New DataTable
                            dtPatient = _PatientBLL.GetPatientById(_AyurDto.PatientNo.ToString().Trim(), "", "", "", "")
                            If Not IsNothing(dtPatient) Then
                                ' The patient type code is read from the first patient row. An
                                ' empty code blanks the label instead of looking up a description.
                                pPatientTypeCode = dtPatient.Rows(0)("PTCODE").ToString()
                            End If
                            If pPatientTypeCode.Trim.Length > 0 Then
                                dtPatientType = _PatientBLL.GetPatientType("", pPatientTypeCode)
                                If Not IsNothing(dtPatientType) Then
                                    lblPatientType.InnerText = dtPatientType.Rows(0)("PTC_DESC").ToString()
                                End If
                            Else
                                lblPatientType.InnerText = ""
                            End If
                        Else
                            AppHistoryDiv.Visible = False
                        End If
                    Else
                        lblPatientID.InnerText = "New Patient"
                        lblPatientID.Visible = True
                    End If
                    ' The stored salutation, doctor and reference codes must exist in the bound
                    ' lists, or setting SelectedValue raises an exception that ends in the
                    ' error-page redirect.
                    If Not IsDBNull(_AyurDto.SalutationCode) Then
                        cmbSalutation.SelectedValue = _AyurDto.SalutationCode
                    Else
                        cmbSalutation.SelectedIndex = 0
                    End If
                    txtFirstName.Value = _AyurDto.PatientName.Trim()
                    txtMobile.Value = _AyurDto.Mobile
                    txtEmail.Value = _AyurDto.Email
                    ' Address2 is appended after a comma only when it is not empty. SaveAppoinment
                    ' splits on commas again when the patient record is not found.
                    txtAddress.Value = _AyurDto.Address1 & If(_AyurDto.Address2 <> "", "," & _AyurDto.Address2, "")
                    txtRemarks.Value = _AyurDto.Remarks
                    txtDOB.Value = _AyurDto.DOB.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                    Dim _dateOfBirth As Date
                    ' Age is shown as years, months and days between the birth date and today. If
                    ' the two dates fall on the same day, the three age boxes are left untouched.
                    _dateOfBirth = If(IsDBNull(_AyurDto.DOB), Date.Today, _AyurDto.DOB)
                    If DateDiff(DateInterval.Day, _dateOfBirth, Date.Today) <> 0 Then
                        Dim totYears As Long
                        Dim totMonths As Long
                        Dim totDays As Long
                        ' DateDiff Year counts calendar-year boundaries, so the count can be one
                        ' too high and is corrected below. Example: DOB 20/08/2000, today
                        ' 15/03/2024, gives 24 years. Months from 20/08/2024 to 15/03/2024 is -5,
                        ' and 20/03/2024 is after today, so the months become -6. A negative count
                        ' borrows a year, giving 23 years and 6 months. The days from 20/02/2024
                        ' to 15/03/2024 in a leap year come to 24.
                        totYears = DateDiff(DateInterval.Year, _dateOfBirth, Date.Today)
                        totMonths = DateDiff(DateInterval.Month, _dateOfBirth.AddYears(totYears), Date.Today)
                        If _dateOfBirth.AddYears(totYears).AddMonths(totMonths) > Date.Today Then totMonths = totMonths - 1
                        If (totMonths < 0) Then
                            totYears = totYears - 1
                            totMonths = 12 + totMonths
                        End If
                        totDays = DateDiff(DateInterval.Day, _dateOfBirth.AddYears(totYears).AddMonths(totMonths), Date.Today)
                        txtAgeDays.Value = totDays
                        txtAgeMonths.Value = totMonths
                        txtAgeYears.Value = totYears
                    End If
                    DdlGender.SelectedValue = _AyurDto.Gender
                    ' The checkboxes are ticked only for an exact "Y" after trimming. Any other
                    ' stored value, empty included, leaves them clear.
                    If _AyurDto.PTC_CONFIRM.ToString.Trim = "Y" Then
                        chkConfirm.Checked = True
                    Else
                        chkConfirm.Checked = False
                    End If
                    If _AyurDto.Reference.Trim = "Y" Then
                        chkreference.Checked = True
                    Else
                        chkreference.Checked = False
                    End If
                    txtconfirmationremarks.Value = _AyurDto.ConfirmationRemarks
                    ' A missing or empty reference code selects the blank "0" item that
                    ' LoadComboboxes inserts at the top of each list.
                    If Not IsDBNull(_AyurDto.RefHospCode) AndAlso _AyurDto.RefHospCode <> "" Then
                        cmbRefHospital.SelectedValue = _AyurDto.RefHospCode
                    Else
                        cmbRefHospital.SelectedValue = "0"
                    End If
                    If Not IsDBNull(_AyurDto.RefDoctorCode) AndAlso _AyurDto.RefDoctorCode <> "" Then
                        cmbRefDoctor.SelectedValue = _AyurDto.RefDoctorCode
                    Else
                        cmbRefDoctor.SelectedValue = "0"
                    End If
                    ' The free end times have to be built before the stored end time is selected.
                    ' Passing AppSerial with mode "E" makes FillFreeSlots ignore this booking's
                    ' own rows, so its current slot counts as free.
                    FillFreeSlots(Request("Date"), Request("Ecode"), Request("Time"), Request("AE"), Request("AppSerial"))
                    cmbSlotTimeTo.SelectedValue = _AyurDto.ToTime.ToString("HH:mm", CultureInfo.InvariantCulture)
                    hidoldtotime.Value = _AyurDto.ToTime.ToString("HH:mm", CultureInfo.InvariantCulture)
                    ' These are the procedures already attached to the stored booking. The code
                    ' below reads them by the PDCODE column, which is the same key the repeater's
                    ' hidpdcode field carries.
                    Dim dtl As DataTable = New AyurvedaBLL().GetAyurvedaProcedures(Request("AppSerial").Trim)
                    ' This branch runs only when no CopyMode parameter is present, since a missing
                    ' value compares equal to "". Any CopyMode value opens the booking as a copy,
                    ' and hdnMode stays unset.
                    If Request("CopyMode") Is Nothing AndAlso Request("CopyMode") = "" Then
                        hdnMode.Value = "E"
                        If Not IsDBNull(_AyurDto.DoCode) Then
                            cmbDoctor.SelectedValue = _AyurDto.DoCode
                        Else
                            cmbDoctor.SelectedValue = "0"
                        End If
                        If Not IsNothing(dtl) Then
                            If dtl.Rows.Count > 0 Then
                                RptProcedure.DataSource = dtl
                                RptProcedure.DataBind()
                            End If
                        End If
                    Else
                        ' In copy mode the stored doctor is selected only if that code appears in
                        ' the doctor list for this module. An unknown code leaves the default
                        ' selection instead of raising an exception.
                        If Not IsDBNull(_AyurDto.DoCode) Then
                            Dim dtDoc As DataTable = AyurBll.GetDoctorsForAyurveda()
                            If Not IsNothing(dtDoc) And dtDoc.Rows.Count > 0 Then
                                For j = 0 To dtDoc.Rows.Count - 1
                                    If dtDoc.Rows(j)("DO_CODE") = _AyurDto.DoCode Then
                                        cmbDoctor.SelectedValue = _AyurDto.DoCode
                                    End If
                                Next
                            End If
                        Else
                            cmbDoctor.SelectedValue = "0"
                        End If
                        Dim dtProcedures As New DataTable
                        dtProcedures = _cssdBll.GetProceduresOfEquipment(hdnMachineCode.Value, hdnEqTypeCode.Value)
                        ' These are the machine's procedure codes minus the codes on the stored
                        ' booking, with duplicates removed by Except.
                        Dim pProcedures = (From row In dtProcedures
                                           Select row.Field(Of String)("PD_CODE")).Except(From row In dtl
                                                                                           Select row.Field(Of String)("PDCODE")
                                      )

                        ' This selects the machine's procedure rows whose code is not on the
                        ' booking. The counts below differ only when at least one machine
                        ' procedure is on the booking.
                        Dim otherProcedureRows =
                                (From row In dtProcedures
                                 Join PD_CODE In pProcedures
                                    On row.Field(Of String)("PD_CODE") _
                                    Equals PD_CODE
                                 Select row).ToList()
                        ' Example: the machine offers P1, P2 and P3 and the booking has P2. That
                        ' leaves 2 rows against 3, so the booking's procedures are shown. If the
                        ' booking holds only codes this machine lacks, both counts match and the
                        ' repeater stays empty. When it is bound, it gets every stored row.
                        If otherProcedureRows.Count <> dtProcedures.Rows.Count Then
                            RptProcedure.DataSource = dtl
                            RptProcedure.DataBind()
                        End If
                    End If
                Else
                    ' For a new appointment no serial is passed, so every booking on the machine
                    ' that day counts as occupied.
                    FillFreeSlots(Request("Date"), Request("Ecode"), Request("Time"), Request("AE"), Request("AppSerial"))
                    lblAE.InnerText = "A"
                    AppSearch.Visible = True
                    ControlLock(False)
                    txtSearchPatientID.Focus()
                End If
                ' SelectedIndex is -1 only when FillFreeSlots added no items. Otherwise the first
                ' or stored end time is selected, and the duration becomes the minutes from start
                ' to end. For example, 10:00 to 10:45 gives "45 Minutes".
                If cmbSlotTimeTo.SelectedIndex >= 0 Then
                    _genFun.ConvertToTime(Request("Time").Substring(0, 5), tmStartTime, "HH:mm")
                    _genFun.ConvertToTime(cmbSlotTimeTo.SelectedItem.ToString, endTime, "HH:mm")
                    lblAppDuration.InnerHtml = DateDiff(DateInterval.Minute, tmStartTime, endTime) & " Minutes"
                End If
                ' The procedure picker is filled last, from the machine codes just stored in the
                ' hidden fields.
                LoadProcedures(hdnMachineCode.Value, hdnEqTypeCode.Value)
            Catch ex As Exception
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
                ' Any failure during the first load logs the error and leaves the page for the
                ' error form, so a half-filled form is never shown.
                Response.Redirect("ErrorForm.aspx?Message=Failed to Load Appointment Details.")
            Finally
                ' The Finally block runs on both success and failure.
                dbTable.Dispose()
                dbTable1.Dispose()
            End Try
        End If
        ' On every postback these client calls are registered again: ChangeDisable for the
        ' reference checkbox, Showdate and showreftxt. The first GET does not register them here.
        If IsPostBack Then
            _genFun.RunScript(Me, "var $chk = $('#chkreference');ChangeDisable($chk); Showdate();", False)
            _genFun.RunScript(Me, "showreftxt();", False)
        End If

    End Sub

    Protected Sub btnSearch_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.ServerClick
        ' An empty message clears any earlier message before the new search.
        ShowMessage("")
        SearchPatient()
    End Sub

    ''' <summary>
    ''' The grid keeps no data between postbacks, so paging sets the new index and runs the whole
    ''' search again with the current criteria boxes.
    ''' </summary>
    Protected Sub grdPatients_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdPatients.PageIndexChanging
        grdPatients.PageIndex = e.NewPageIndex
        SearchPatient()
    End Sub

    ''' <summary>
    ''' The end time changed, so the duration label is recomputed. The start comes from the part of
    ''' Time before "-", which matches the "HH:mm" prefix that Page_Load uses.
    ''' </summary>
    Protected Sub cmbSlotTimeTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSlotTimeTo.SelectedIndexChanged
        Dim tmStartTime As Date
        Dim endTime As Date
        If cmbSlotTimeTo.SelectedIndex >= 0 Then
            Dim Starttime() As String
            Starttime = Request("Time").Split("-")
            _genFun.ConvertToTime(Starttime(0), tmStartTime, "HH:mm")
            _genFun.ConvertToTime(cmbSlotTimeTo.SelectedItem.ToString, endTime, "HH:mm")
            lblAppDuration.InnerHtml = DateDiff(DateInterval.Minute, tmStartTime, endTime) & " Minutes"
            ' Page_Load hid the history panel on this request. The grid's rows are still there
            ' from view state, so the panel is shown again whenever it has any.
            If AppHistoryGrid.Rows.Count > 0 Then
                AppHistoryDiv.Visible = True
            End If
        End If
        cmbSlotTimeTo.Focus()
    End Sub

    Protected Sub btnSaveAppointment_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAppointment.ServerClick
        SaveAppoinment()
    End Sub

    ''' <summary>
    ''' This empties all search boxes and switches back to the appointment form. Both the Visible
    ''' flag and the CSS display are set, because the client side also toggles these panels through
    ''' display.
    ''' </summary>
    Protected Sub btnClear_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.ServerClick
        txtSearchDOB.Value = ""
        txtSearchEmail.Value = ""
        txtSearchFullName.Value = ""
        txtSearchGender.Value = ""
        txtSearchMobile.Value = ""
        txtSearchNationality.Value = ""
        txtSearchPatientID.Value = ""
        AppContentDiv.Visible = True
        AppContentDiv.Style("Display") = "block"
        SearchListDiv.Visible = False
        SearchListDiv.Style("Display") = "none"
        txtPatientId.Focus()
    End Sub

    ''' <summary>
    ''' The repeater keeps no data source between postbacks, so its current rows are rebuilt from
    ''' each item's hidden hidpdcode and hidprocdname fields. The selected procedure is then
    ''' appended, and the whole list rebound.
    ''' </summary>
    Protected Sub btnaddproced_ServerClick(sender As Object, e As EventArgs) Handles btnaddproced.ServerClick
        Try
            Dim dr As DataRow
            Dim dt As New DataTable
            dt.Columns.Add("PDCODE")
            dt.Columns.Add("PROCDNAME")
            For i As Integer = 0 To RptProcedure.Items.Count - 1
                dr = dt.NewRow()
                dr.Item("PDCODE") = CType(RptProcedure.Items(i).FindControl("hidpdcode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                dr.Item("PROCDNAME") = CType(RptProcedure.Items(i).FindControl("hidprocdname"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                dt.Rows.Add(dr)
            Next
            ' The duplicate check matches PDCODE exactly. A repeated code shows a warning and
            ' rebinds the list unchanged.
            If dt.Select("[PDCODE]='" & cmbProcedure.SelectedValue & "'", "").Count = 0 Then
                dr = dt.NewRow()
                dr.Item("PDCODE") = cmbProcedure.SelectedValue
                dr.Item("PROCDNAME") = cmbProcedure.SelectedItem.Text
                dt.Rows.Add(dr)
            Else
                _genFun.RunScript(Me, "ShowError('Warning','Procedure Already Added.');", False)
            End If
            RptProcedure.DataSource = dt
            RptProcedure.DataBind()
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub cmbProcedure_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProcedure.SelectedIndexChanged
        Try
            ' Selecting a procedure only asks the client to run AddProcedure. The server-side add
            ' happens in btnaddproced_ServerClick.
            _genFun.RunScript(Me, "AddProcedure();", False)
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub RptProcedure_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles RptProcedure.ItemCommand
        Try
            Select Case e.CommandName

                ' Deletion rebuilds the list from the hidden fields the same way as adding, then
                ' removes the first row whose PDCODE equals the command argument and rebinds. Any
                ' exception is logged and the list is not rebound.
                Case "DelProc"
                    Dim procedureCode As Object = e.CommandArgument
                    Dim tempDt As New DataTable
                    Dim tmpRow As DataRow
                    tempDt.Columns.Add("PDCODE")
                    tempDt.Columns.Add("PROCDNAME")
                    For i As Integer = 0 To RptProcedure.Items.Count - 1
                        tmpRow = tempDt.NewRow()
                        tmpRow.Item("PDCODE") = CType(RptProcedure.Items(i).FindControl("hidpdcode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                        tmpRow.Item("PROCDNAME") = CType(RptProcedure.Items(i).FindControl("hidprocdname"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                        tempDt.Rows.Add(tmpRow)
                    Next
                    Dim mDr As DataRow = tempDt.Select("[PDCODE]='" & procedureCode & "'").FirstOrDefault
                    tempDt.Rows.Remove(mDr)
                    RptProcedure.DataSource = tempDt
                    RptProcedure.DataBind()
            End Select
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Every non-empty search box adds one condition, joined by AND. Mobile, name, e-mail and
    ''' nationality use LIKE, while ID, gender and birth date must match exactly.
    ''' </summary>
    Private Sub SearchPatient()
        Dim _PatientBLL As New PatientBLL
        Dim _Criteria As New Criteria
        Dim dt As Date
        Dim dtPatients As New DataTable
        Try
            _Criteria.Clear()
            If txtSearchPatientID.Value.Trim.Length > 0 Then
                ' The typed patient ID is normalised by the BLL, and the normalised text is
                ' written back into the client's search box so the user sees what was searched.
                txtSearchPatientID.Value = _PatientBLL.PatientNumberConvert(txtSearchPatientID.Value.Trim)
                RunScript("$('#txtSearchPatientID').val('" & HttpUtility.JavaScriptStringEncode(txtSearchPatientID.Value) & "')")
                _Criteria.Add("PtNo", "=", txtSearchPatientID.Value.Trim, "AND")
            End If

            If txtSearchMobile.Value.Trim.Length > 0 Then
                _Criteria.Add("PtMobile", "LIKE", txtSearchMobile.Value.Trim, "AND")
            End If
            If txtSearchFullName.Value.Trim.Length > 0 Then
                _Criteria.Add("PtFullName", "LIKE", txtSearchFullName.Value.Trim, "AND")
            End If
            If txtSearchGender.Value.Trim.Length > 0 Then
                _Criteria.Add("PtGender", "=", txtSearchGender.Value.Trim.ToUpper, "AND")
            End If
            If txtSearchDOB.Value.Trim.Length > 0 Then
                ' An unparseable birth date shows a message and is left out of the criteria. The
                ' search still runs on the remaining boxes.
                If _genFun.ConvertToDate(txtSearchDOB.Value, dt, "dd/MM/yyyy") Then
                    _Criteria.Add("PtDOB", "=", dt, "AND")
                Else
                    ShowMessage("Invalid Date Format")
                End If
            End If
            If txtSearchEmail.Value.Trim.Length > 0 Then
                _Criteria.Add("PtEmail", "LIKE", txtSearchEmail.Value.Trim, "AND")
            End If
            If txtSearchNationality.Value.Trim.Length > 0 Then
                _Criteria.Add("PtNationality", "LIKE", txtSearchNationality.Value.Trim, "AND")
            End If
            ' With no usable criteria, the search panel stays open with a prompt and no query
            ' runs. This includes the case where the only box held an invalid date.
            If _Criteria.Count = 0 Then
                AppContentDiv.Visible = False
                AppContentDiv.Style("Display") = "none"
                SearchListDiv.Visible = True
                SearchListDiv.Style("Display") = "block"
                ShowMessage("Give atleast one criteria")
                txtSearchPatientID.Focus()
                Exit Sub
            End If
            dtPatients = _PatientBLL.RetrieveAsDt(_Criteria, "", "")
            grdPatients.DataSource = dtPatients
            grdPatients.DataBind()
            If dtPatients.Rows.Count = 0 Then
                ' Passing False keeps the "not found" message on screen instead of fading it out.
                ShowMessage("No patient found in given criteria", False)
            End If
            ' After any completed search the result list replaces the appointment form, even when
            ' it is empty.
            AppContentDiv.Visible = False
            AppContentDiv.Style("Display") = "none"
            SearchListDiv.Visible = True
            SearchListDiv.Style("Display") = "block"
            AppSearch.Visible = True
            AppSearch.Style("Display") = "block"
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ShowMessage("Failed to Search Patient.")
            ' The table is disposed only on the failure path.
            dtPatients.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' This fills cmbSlotTimeTo with the possible end times for an appointment starting at
    ''' sStartTime on the given machine and day. It walks each schedule row slot by slot, where a
    ''' slot is a multiple of SlotDuation minutes from FromTime. Slots before the start are skipped.
    ''' From the start onwards, each later free slot time is added, and the walk stops at the first
    ''' blocked, booked or break slot. Callers rely on the dropdown, not on the return value.
    ''' </summary>
    Private Function FillFreeSlots(ByVal sDate As String, ByVal sMachineCode As String, ByVal sStartTime As String, ByVal sMode As String, Optional ByVal nAppSerial As Long = 0) As IEnumerable
        Dim _ScheduleBLL As New ScheduleBLL
        Dim localCssdBll As New CssdBLL
        Dim _AppointmentBLL As New AppointmentBLL
        Dim dtSchedule As New DataTable
        Dim dtBookings As New DataTable
        Dim _AppBlockBLL As New AppBlockBLL
        Dim dtSlotBlocks As New DataTable
        Try
            Dim bStarted As Boolean
            Dim bEnd As Boolean
            Dim dtStartDate As Date
            Dim listitems As New List(Of String)
            Dim nSlotDur As Integer
            Dim nRow As DataRow
            Dim sFilter As String
            Dim dr() As DataRow
            Dim slotblockdrr() As DataRow
            Dim brk_dr() As DataRow
            Dim bookedRows() As DataRow
            ' Only the "HH:mm" part of the time is used. Times are compared as HHmm numbers, so
            ' "09:30" becomes 930 and "10:00" becomes 1000.
            sStartTime = sStartTime.Substring(0, 5)
            If sDate = "" Then
                dtStartDate = Date.Today
            Else
                ' A missing or unparseable date falls back to today.
                If Not _genFun.ConvertToDate(sDate, dtStartDate, "dd/MM/yyyy") Then dtStartDate = Date.Today
            End If
            ' The list is cleared first, so every call rebuilds it from the database rows for that
            ' single day.
            cmbSlotTimeTo.Items.Clear()
            ' Schedule, bookings and slot blocks are all read for the one machine and the one day,
            ' from dtStartDate to dtStartDate.
            dtSchedule = (New CssdBLL).GetScheduleForMachine(sMachineCode, dtStartDate, dtStartDate, Session("HoCode"))
            dtBookings = AyurBll.GetAppointmentForMachine(sMachineCode, dtStartDate, dtStartDate)
            dtSlotBlocks = AyurBll.GetAppSlotBlockingForMachine(sMachineCode, dtStartDate, dtStartDate)

            For Each Row As DataRow In dtSchedule.Rows
                Dim dtFromTime As Date = CType(Row("FromTime"), Date)

                ' Each slot start is tested until it passes ToTime. In every branch, an occupied
                ' slot ends the walk only after the start slot has been reached (bEnd). Before
                ' that point it is simply skipped.
                Do While dtFromTime <= Row("ToTime")
                    sFilter = ""
                    ' In a schedule row with a break, slot starts inside the break window count as
                    ' occupied. Starts outside the window get the same block and booking checks as
                    ' rows without a break.
                    If Row("ISBREAK") = "Y" Then
                        If dtFromTime >= Row("BreakStartTime") And dtFromTime < Row("BreakEndTime") Then
                            If bEnd Then
                                bStarted = True
                                Exit Do
                            End If
                        Else
                            ' A slot block applies when the slot start lies in the block's range
                            ' [ApBk_AppNFrom, ApBk_AppNTo) and the block is not cancelled. The
                            ' block table is already limited to this machine, so no machine code
                            ' is added to this filter.
                            sFilter = Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " >= [ApBk_AppNFrom] and "
                            sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " < [ApBk_AppNTo] "
                            sFilter = sFilter & " and [BLOCK_CANCEL]='N' "
                            brk_dr = dtSlotBlocks.Select(sFilter)
                            If brk_dr.Count > 0 Then
                                If bEnd Then
                                    bStarted = True
                                    Exit Do
                                End If
                            Else
                                sFilter = "[EQ_CODE]='" & sMachineCode & "' and "
                                sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " >= [ApBk_AppNFrom] and "
                                sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " < [ApBk_AppNTo] "
                                sFilter = sFilter & " and [BOOK_CANCEL]='N' "
                                ' When mode is "E" and a serial is given, the booking being edited
                                ' is left out of the filter, so its own time never counts as
                                ' taken.
                                If sMode = "E" AndAlso nAppSerial > 0 Then
                                    sFilter = sFilter & " and [BK_SLNO]<>" & nAppSerial
                                End If
                                dr = dtBookings.Select(sFilter)
                                If dr.Count > 0 Then
                                    If bEnd Then
                                        bStarted = True
                                        Exit Do
                                    End If
                                Else
                                    ' bEnd becomes True at the first free slot at or after the
                                    ' start. Only slots strictly after the start are added as end
                                    ' times. Example: start 10:00 with 15-minute slots and a
                                    ' booking from 1030 to 1045. 10:00 sets bEnd, 10:15 is added,
                                    ' and 10:30 is booked, so the walk stops and "10:15" is the
                                    ' only choice.
                                    If Val(Replace(sStartTime, ":", "")) <= Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) Then bEnd = True
                                    If bEnd AndAlso Val(Replace(sStartTime, ":", "")) < Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) Then
                                        cmbSlotTimeTo.Items.Add(dtFromTime.ToString("HH:mm", CultureInfo.InvariantCulture))
                                    End If
                                End If
                            End If
                        End If
                    Else
                        sFilter = Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " >= [ApBk_AppNFrom] and "
                        sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " < [ApBk_AppNTo] "
                        sFilter = sFilter & " and [BLOCK_CANCEL]='N' "
                        slotblockdrr = dtSlotBlocks.Select(sFilter)
                        If slotblockdrr.Count > 0 Then
                            If bEnd Then
                                bStarted = True
                                Exit Do
                            End If
                        Else
                            sFilter = "[EQ_CODE]='" & sMachineCode & "' and "
                            sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " >= [ApBk_AppNFrom] and "
                            sFilter = sFilter & Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) & " < [ApBk_AppNTo] "
                            sFilter = sFilter & " and [BOOK_CANCEL]='N' "
                            If sMode = "E" AndAlso nAppSerial > 0 Then
                                sFilter = sFilter & " and [BK_SLNO]<>" & nAppSerial
                            End If
                            bookedRows = dtBookings.Select(sFilter)
                            If bookedRows.Count > 0 Then
                                If bEnd Then
                                    bStarted = True
                                    Exit Do
                                End If
                            Else
                                If Val(Replace(sStartTime, ":", "")) <= Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) Then bEnd = True
                                If bEnd AndAlso Val(Replace(sStartTime, ":", "")) < Val(dtFromTime.ToString("HHmm", CultureInfo.InvariantCulture)) Then
                                    cmbSlotTimeTo.Items.Add(dtFromTime.ToString("HH:mm", CultureInfo.InvariantCulture))
                                End If
                            End If
                        End If
                    End If
                    ' The step is read from the schedule row each time. A zero SlotDuation would
                    ' never advance dtFromTime.
                    nSlotDur = CType(Row("SlotDuation"), Integer)
                    dtFromTime = dtFromTime.AddMinutes(nSlotDur)
                Loop
                ' The loop condition is <=, so dtFromTime equals ToTime here only when the walk
                ' exited on that exact slot. In that case ToTime is offered as an end time.
                If dtFromTime = Row("ToTime") Then
                    cmbSlotTimeTo.Items.Add(dtFromTime.ToString("HH:mm", CultureInfo.InvariantCulture))
                End If
                ' Once a stop has been hit, later schedule rows are not scanned. If no end time
                ' was collected, the stopping slot's own time is offered so that the list is never
                ' left empty in that case.
                If bStarted = True Then
                    If cmbSlotTimeTo.Items.Count = 0 Then cmbSlotTimeTo.Items.Add(dtFromTime.ToString("HH:mm", CultureInfo.InvariantCulture))
                    Exit For
                End If
            Next
            Return listitems
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "Failed to Display FillFreeSlots."
        End Try
    End Function

    ''' <summary>
    ''' An empty message clears and hides divMessage. Otherwise the text is placed into a
    ''' single-quoted script string as given. With bAutoHide the message fades out after 6000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then sScript = sScript & "$('#divMessage').delay(6000).fadeOut('slow');"
        End If
        ' The script key combines the current second with Rnd. This keeps several calls in the
        ' same request from sharing a key, since a repeated key would register only once.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub

    ''' <summary>
    ''' True disables the salutation dropdown, name and address so an existing patient's details
    ''' cannot be edited. Mobile, e-mail, DOB and gender stay editable.
    ''' </summary>
    Private Sub ControlLock(ByVal Disabled As Boolean)
        cmbSalutation.Enabled = Not Disabled
        txtFirstName.Disabled = Disabled
        txtAddress.Disabled = Disabled
    End Sub


    ''' <summary>
    ''' The regex is Static, so each page instance builds it once. Matching ignores case, and the
    ''' pattern must match the whole string from ^ to $.
    ''' </summary>
    Public Function IsEmail(ByVal email As String) As Boolean
        Static emailRegex As New System.Text.RegularExpressions.Regex("^[_a-z0-9-]+(.[a-z0-9-]+)*@[a-z0-9-]+(.[a-z0-9-]+)*(.[a-z]{2,4})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return emailRegex.IsMatch(email)
    End Function

    ''' <summary>
    ''' "R" gives light yellow. Any other value, empty included, gives white.
    ''' </summary>
    Protected Function SetRowColor(ByVal sRowType As String) As System.Drawing.Color
        Return CType(IIf(sRowType = "R", Drawing.Color.LightYellow, Drawing.Color.White), System.Drawing.Color)
    End Function
    ''' <summary>
    ''' History rows whose fifth cell reads "Reserved" after trimming get their first five cells
    ''' shaded. The fifth column is then made visible on every row.
    ''' </summary>
    Public Sub BindGridColor()
        Try
            For rowIndex = 0 To AppHistoryGrid.Rows.Count - 1
                If AppHistoryGrid.Rows(rowIndex).Cells(4).Text.Trim = "Reserved" Then
                    AppHistoryGrid.Rows(rowIndex).Cells(0).BackColor = System.Drawing.Color.LightGoldenrodYellow
                    AppHistoryGrid.Rows(rowIndex).Cells(1).BackColor = System.Drawing.Color.LightGoldenrodYellow
                    AppHistoryGrid.Rows(rowIndex).Cells(2).BackColor = System.Drawing.Color.LightGoldenrodYellow
                    AppHistoryGrid.Rows(rowIndex).Cells(3).BackColor = System.Drawing.Color.LightGoldenrodYellow
                    AppHistoryGrid.Rows(rowIndex).Cells(4).BackColor = System.Drawing.Color.LightGoldenrodYellow
                End If
                AppHistoryGrid.Rows(rowIndex).Cells(4).Visible = True

            Next
            ' HeaderRow exists only when the grid bound at least one row, hence the guard.
            If AppHistoryGrid.Rows.Count > 0 Then
                AppHistoryGrid.HeaderRow.Cells(4).Visible = True
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' This fills the procedure picker from the procedures the machine and its equipment type
    ''' offer. A blank item with value "0" goes at index 0 as the "none" choice.
    ''' </summary>
    Private Sub LoadProcedures(ByVal MachineCode As String, ByVal EquipmenttypeCode As String)
        Dim dtProcedures As New DataTable
        dtProcedures = _cssdBll.GetProceduresOfEquipment(MachineCode, EquipmenttypeCode)
        cmbProcedure.DataSource = dtProcedures
        cmbProcedure.DataTextField = "PDC_DESC"
        cmbProcedure.DataValueField = "PD_CODE"
        cmbProcedure.DataBind()
        cmbProcedure.Items.Insert(0, New ListItem("", "0"))
    End Sub


    ''' <summary>
    ''' This binds the doctor, reference hospital and reference doctor lists, each topped with a
    ''' blank "0" item. SaveAppoinment turns a "0" selection back into an empty code.
    ''' </summary>
    Private Sub LoadComboboxes()
        Dim DtMaster As New DataTable

        DtMaster = AyurBll.GetDoctorsForAyurveda()
        cmbDoctor.DataSource = DtMaster
        cmbDoctor.DataTextField = "DOC_NAME"
        cmbDoctor.DataValueField = "DO_CODE"
        cmbDoctor.DataBind()
        cmbDoctor.Items.Insert(0, New ListItem("", "0"))

        DtMaster = _cssdBll.GetReferenceHospitals
        cmbRefHospital.DataSource = DtMaster
        cmbRefHospital.DataTextField = "RHC_DESC"
        cmbRefHospital.DataValueField = "RH_CODE"
        cmbRefHospital.DataBind()
        cmbRefHospital.Items.Insert(0, New ListItem("", "0"))

        DtMaster = _cssdBll.GetReferenceDoctors
        cmbRefDoctor.DataSource = DtMaster
        cmbRefDoctor.DataTextField = "DOC_NAME"
        cmbRefDoctor.DataValueField = "DO_CODE"
        cmbRefDoctor.DataBind()
        cmbRefDoctor.Items.Insert(0, New ListItem("", "0"))

    End Sub

    ''' <summary>
    ''' This does the same as ShowMessage's registration, with its own random range for the key, so
    ''' several scripts can be queued in one response.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String)
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Builds _AyurDto from the form and saves it. The steps are: validate, take the patient number
    ''' from the hidden field, then the address from the patient record if found, then the dropdown
    ''' codes, dates, session values and procedures. A successful save may also cancel the source
    ''' booking, shows a message and closes the parent dialog.
    ''' </summary>
    Sub SaveAppoinment()
        Dim _patientDto As New PatientDto
        Dim _PatientCriteria As New Criteria
        Dim _PatientBLL As New PatientBLL
        If ValidatePage() Then

            Try
                Dim result As Object
                If (txtPatientId.Value <> "") Then
                    _AyurDto.PatientNo = txtPatientId.Value
                End If
                ' If the hidden field was empty, this uses whatever PatientNo the new DTO starts
                ' with. ElementAtOrDefault below then gives Nothing when no patient matches.
                _PatientCriteria.Add("PtNo", "=", _AyurDto.PatientNo.Trim, "")

                _patientDto = _PatientBLL.Retrieve(_PatientCriteria).ElementAtOrDefault(0)

                _AyurDto.EquipmentCode = hdnMachineCode.Value
                _AyurDto.EquipmentTypeCode = hdnEqTypeCode.Value
                If cmbRefDoctor.SelectedValue = "0" Then
                    _AyurDto.RefDoctorCode = String.Empty
                Else
                    _AyurDto.RefDoctorCode = cmbRefDoctor.SelectedValue
                End If
                If cmbRefHospital.SelectedValue = "0" Then
                    _AyurDto.RefHospCode = String.Empty
                Else
                    _AyurDto.RefHospCode = cmbRefHospital.SelectedValue
                End If
                _AyurDto.PatientName = txtFirstName.Value
                Dim sAddress = txtAddress.Value.Split(","c)
                ' For a known patient the stored address lines are used, and the text box is
                ' ignored. Otherwise the box is split on commas and only the first two pieces are
                ' kept: "12 Main St,Town,District" gives Address1 "12 Main St" and Address2
                ' "Town".
                If Not _patientDto Is Nothing Then
                    _AyurDto.Address1 = _patientDto.PrAdd1
                    _AyurDto.Address2 = _patientDto.PrAdd2
                ElseIf Not sAddress Is Nothing And sAddress.Length > 0 Then
                    _AyurDto.Address1 = sAddress(0)
                    If sAddress.Length > 1 Then _AyurDto.Address2 = sAddress(1)
                End If
                _genFun.ConvertToDate(txtDOB.Value, _AyurDto.DOB, "dd/MM/yyyy")
                _AyurDto.DayAge = txtAgeDays.Value
                _AyurDto.MonthAge = txtAgeMonths.Value
                _AyurDto.YearAge = txtAgeYears.Value
                _AyurDto.Gender = DdlGender.SelectedValue
                _AyurDto.Mobile = txtMobile.Value
                _AyurDto.Email = txtEmail.Value
                If cmbDoctor.SelectedValue = "0" Then
                    _AyurDto.DoCode = String.Empty
                Else
                    _AyurDto.DoCode = cmbDoctor.SelectedValue
                End If
                _AyurDto.ProcCode = ""
                _AyurDto.Remarks = txtRemarks.Value
                _AyurDto.Salutation = cmbSalutation.SelectedItem.Text
                _AyurDto.SalutationCode = cmbSalutation.SelectedValue
                ' PTC_CONFIRM and Reference are set only to "Y" when ticked. Unticked boxes leave
                ' those members as the new DTO has them, while the confirmation remarks are
                ' emptied.
                If chkConfirm.Checked = True Then
                    _AyurDto.PTC_CONFIRM = "Y"
                    _AyurDto.ConfirmationRemarks = txtconfirmationremarks.Value
                Else
                    _AyurDto.ConfirmationRemarks = String.Empty
                End If
                If chkreference.Checked Then
                    _AyurDto.Reference = "Y"
                End If
                Dim FromTimeStr As String
                ' Start and end are built as "dd/MM/yyyy HH:mm" from the date label, the start
                ' label and the chosen end time. With no end time selected, ToTime is not set.
                FromTimeStr = lblAppDate.InnerText & " " & lblAppStartTime.InnerText
                Dim ToTimeStr As String
                If cmbSlotTimeTo.SelectedValue <> "" Then
                    ToTimeStr = lblAppDate.InnerText & " " & cmbSlotTimeTo.SelectedItem.Text
                    _genFun.ConvertToTime(ToTimeStr, _AyurDto.ToTime, "dd/MM/yyyy HH:mm")
                End If
                _genFun.ConvertToDate(lblAppDate.InnerText, _AyurDto.BookDate, "dd/MM/yyyy")
                _genFun.ConvertToDate(FromTimeStr, _AyurDto.FromTime, "dd/MM/yyyy HH:mm")
                ' Outlet, bill counter, user and hospital codes come from session. A missing
                ' HoCode makes ToString throw, which falls into the Catch below.
                _AyurDto.OutletCode = Session("OutletCode")
                _AyurDto.BillCounterCode = Session("BillCounterCode")
                _AyurDto.UserCode = Session("UserCode")
                _AyurDto.EditMode = hdnMode.Value
                _AyurDto.MultiHospitalCode = Session("HoCode").ToString
                Dim procList As New List(Of AyurProcedures)
                Dim ayurProcDto As AyurProcedures
                ' Each repeater row becomes one procedure entry carrying the booking serial, or ""
                ' for a new booking, and the current user.
                For i As Integer = 0 To RptProcedure.Items.Count - 1
                    ayurProcDto = New AyurProcedures
                    With ayurProcDto
                        .PdCode = CType(RptProcedure.Items(i).FindControl("hidpdcode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                        If Request("AppSerial") <> "" AndAlso Request("AppSerial") IsNot Nothing Then
                            .BookingSlno = Request("AppSerial")
                        Else
                            .BookingSlno = ""
                        End If
                        .UserCode = Session("UserCode").ToString
                    End With
                    procList.Add(ayurProcDto)
                Next
                _AyurDto.AyurProcedureList = procList

                Dim OldToTimeStr As String
                OldToTimeStr = lblAppDate.InnerText & " " & hidoldtotime.Value
                _genFun.ConvertToDate(OldToTimeStr, _AyurDto.OldToTime, "dd/MM/yyyy HH:mm")
                ' BK_SlNo is taken from AppSerial whenever it is present, in copy mode too.
                If Request("AppSerial") <> "" AndAlso Request("AppSerial") IsNot Nothing Then
                    _AyurDto.BK_SlNo = CType(Request("AppSerial").Trim, Long)
                End If
                result = AyurBll.SaveRadiologyBooking(_AyurDto)
                ' Only the exact text "Success" counts as saved. Any other result is shown to the
                ' user as the error text, JavaScript-encoded.
                If result = "Success" Then
                    ' With CopyMode "X", a successful save is followed by cancelling the booking
                    ' named by AppSerial, with a fixed remark. The result of that cancel is not
                    ' checked.
                    If Not Request("CopyMode") Is Nothing AndAlso Request("CopyMode") = "X" Then
                        _AyurDto.Cancelled = True
                        _AyurDto.BK_SlNo = CType(Request("AppSerial").Trim, Long)
                        _AyurDto.Remarks = "Cancelled From Cut operation"
                        Dim val = AyurBll.CancelAppoinment(_AyurDto)
                    End If
                    _genFun.RunScript(Me, "ShowError('Info','Data saved successfully');", True)
                    ' The parent window's AppointmentDiv dialog is closed after 2000 ms, giving
                    ' the success message time to show.
                    _genFun.RunScript(Me, "setTimeout(function(){window.parent.$('#AppointmentDiv').dialog('close') }, 2000);", False)
                Else
                    _genFun.RunScript(Me, "ShowError('Error','" + HttpUtility.JavaScriptStringEncode(result) + "')", False)
                End If
            Catch ex As Exception
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
                _genFun.RunScript(Me, "ShowError('Error','Failed to Save Appointment.')", False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the patient chosen in the search grid, using the number the client put in hidpatno. A
    ''' patient with death-register entries is refused. Otherwise this fills the form, the age, the
    ''' history and the doctor from the patient's record, locks the identity fields, hides the
    ''' search panel and shows any patient message.
    ''' </summary>
    Protected Sub btnselect_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnselect.ServerClick
        Dim _PatientBLL As New PatientBLL
        Dim _Criteria As New Criteria
        Dim dtHistory As New DataTable
        Dim oPatientType As New DataTable
        Dim localCssdBll As New CssdBLL
        Dim _PatientDto As New PatientDto
        Dim PatId = hidpatno.Value
        Dim nDeathEntries As Integer
        Dim dbTable As DataTable
        nDeathEntries = _PatientBLL.CheckDeathStatus(PatId)
        ' The criteria is still empty here, so this rebinds every salutation, not only the active
        ' ones listed on the first load.
        dbTable = _Salutation.RetrieveAsDt(_Criteria)
        cmbSalutation.DataSource = dbTable
        cmbSalutation.DataTextField = "SaAlias"
        cmbSalutation.DataValueField = "SaCode"
        cmbSalutation.DataBind()
        cmbSalutation.Items.Insert(0, New ListItem("--Select--", 0))
        If nDeathEntries > 0 Then
            ShowMessage("Patient already entered in Death register unable to take appointment")
            SearchListDiv.Style("Display") = "none"
            txtSearchPatientID.Value = ""
            txtSearchPatientID.Focus()
        Else
            _Criteria.Add("PtNo", "=", PatId, "")
            ' With no match, ElementAtOrDefault gives Nothing and the next member access throws.
            ' This handler has no Catch.
            _PatientDto = _PatientBLL.Retrieve(_Criteria).ElementAtOrDefault(0)
            AppContentDiv.Visible = True
            AppContentDiv.Style("Display") = "block"
            SearchListDiv.Visible = False
            SearchListDiv.Style("Display") = "none"
            txtFirstName.Value = _PatientDto.PtFullName
            txtMobile.Value = _PatientDto.PtMobile
            txtEmail.Value = _PatientDto.PtEmail
            txtPatientId.Value = _PatientDto.PtNo
            lblPatientID.InnerText = "Patient ID: " & _PatientDto.PtNo
            txtPatientId.Value = _PatientDto.PtNo
            If _PatientDto.PatientType.Trim.Length > 0 Then
                oPatientType = _PatientBLL.GetPatientType("", _PatientDto.PatientType)
                If Not IsNothing(oPatientType) Then
                    lblPatientType.InnerText = oPatientType.Rows(0)("PTC_DESC").ToString()
                End If
            Else
                lblPatientType.InnerText = ""
            End If
            lblPatientID.Visible = True
            cmbSalutation.SelectedValue = _PatientDto.SalutationCode
            Dim dt As Date
            Dim sFinalAddress As String = ""
            ' The four address lines are joined with ", ", skipping empty ones. For example "12
            ' Main St", "", "Town" and "" give "12 Main St, Town".
            If _PatientDto.PtAddress1.Trim.Length > 0 Then
                sFinalAddress = _PatientDto.PtAddress1.Trim
            End If
            If _PatientDto.PtAddress2.Trim.Length > 0 Then
                If sFinalAddress.Length > 0 Then
                    sFinalAddress = sFinalAddress & ", " & _PatientDto.PtAddress2.Trim
                Else
                    sFinalAddress = _PatientDto.PtAddress2.Trim
                End If
            End If
            If _PatientDto.PtAddress3.Trim.Length > 0 Then
                If sFinalAddress.Length > 0 Then
                    sFinalAddress = sFinalAddress & ", " & _PatientDto.PtAddress3.Trim
                Else
                    sFinalAddress = _PatientDto.PtAddress3.Trim
                End If
            End If
            If _PatientDto.PtAddress4.Trim.Length > 0 Then
                If sFinalAddress.Length > 0 Then
                    sFinalAddress = sFinalAddress & ", " & _PatientDto.PtAddress4.Trim
                Else
                    sFinalAddress = _PatientDto.PtAddress4.Trim
                End If
            End If
            txtAddress.Value = sFinalAddress
            txtDOB.Value = _PatientDto.PtDOB.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            Dim _dateOfBirth As Date
            ' This is the same years, months and days calculation as in Page_Load. For example,
            ' DOB 20/08/2000 with today 15/03/2024 gives 23, 6 and 24.
            _dateOfBirth = If(IsDBNull(_PatientDto.PtDOB), Date.Today, _PatientDto.PtDOB)
            If DateDiff(DateInterval.Day, _dateOfBirth, Date.Today) <> 0 Then
                Dim totYears As Long
                Dim totMonths As Long
                Dim totDays As Long
                totYears = DateDiff(DateInterval.Year, _dateOfBirth, Date.Today)
                totMonths = DateDiff(DateInterval.Month, _dateOfBirth.AddYears(totYears), Date.Today)
                If _dateOfBirth.AddYears(totYears).AddMonths(totMonths) > Date.Today Then totMonths = totMonths - 1
                If (totMonths < 0) Then
                    totYears = totYears - 1
                    totMonths = 12 + totMonths
                End If
                totDays = DateDiff(DateInterval.Day, _dateOfBirth.AddYears(totYears).AddMonths(totMonths), Date.Today)
                txtAgeDays.Value = totDays
                txtAgeMonths.Value = totMonths
                txtAgeYears.Value = totYears
            End If
            DdlGender.SelectedValue = _PatientDto.PtGender
            If _PatientDto.PtNo.Trim.Length > 0 Then
                ' The doctor is preselected from the patient's PTC_LADOCODE, but only when that
                ' code is in this module's doctor list. An unlisted code leaves the doctor
                ' selection unchanged.
                Dim dtPat As DataTable = AyurBll.GetPatientDetByPtNo(_PatientDto.PtNo)
                If Not IsNothing(dtPat) And dtPat.Rows.Count > 0 Then
                    If Not IsDBNull(dtPat.Rows(0)("PTC_LADOCODE")) Then
                        Dim dtDoc As DataTable = AyurBll.GetDoctorsForAyurveda()
                        For j = 0 To dtDoc.Rows.Count - 1
                            If dtDoc.Rows(j)("DO_CODE") = dtPat.Rows(0)("PTC_LADOCODE") Then
                                cmbDoctor.SelectedValue = dtPat.Rows(0)("PTC_LADOCODE")
                            End If
                        Next
                    End If
                End If
            End If
            If _PatientDto.PtNo.Trim.Length > 0 Then
                ' The history is read from the appointment date on the label and is shown only
                ' when it returns rows.
                _genFun.ConvertToDate(lblAppDate.InnerText, dt, "dd/MM/yyyy")
                dtHistory = AyurBll.GetMachineAppointmentHistory(_PatientDto.PtNo, dt, 500, False)
                AppHistoryGrid.DataSource = dtHistory
                AppHistoryGrid.DataBind()
                BindGridColor()
                If dtHistory.Rows.Count > 0 Then
                    AppHistoryDiv.Visible = True
                Else
                    AppHistoryDiv.Visible = False
                End If
            Else
                AppHistoryDiv.Visible = False
            End If
            ' Lock and hide run after the fields are filled. The patient is now fixed for this
            ' appointment until the page is reopened.
            ControlLock(True)
            AppSearch.Visible = False
            AppSearch.Style("Display") = "none"
            If _PatientDto.PtNo.Trim.Length > 0 Then
                Dim Msg As String = ""
                ' When GetPatientMessage returns True with a non-empty message, the save button is
                ' hidden and only the close button is offered. When it returns False with a
                ' message, the message shows with an OK button and saving stays allowed. The
                ' message is proper-cased, then HTML-encoded and JavaScript-encoded before it is
                ' injected.
                If _PatientBLL.GetPatientMessage(_PatientDto.PtNo.Trim, Msg) Then
                    If Msg.Trim.Length > 0 Then
                        btnSaveAppointment.Visible = False
                        RunScript("$('#divPMessage').html('" & HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(StrConv(Msg, VbStrConv.ProperCase))) & "');")
                        RunScript("$('#divPatientMessage').show();")
                        RunScript("$('#btnMsgOK').hide();")
                        RunScript("$('#btnMsgClose').show();")
                        RunScript("$('#btnMsgClose').focus();")
                    End If
                Else
                    If Msg.Trim.Length > 0 Then
                        btnSaveAppointment.Visible = True
                        RunScript("$('#divPMessage').html('" & HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(StrConv(Msg, VbStrConv.ProperCase))) & "').show();")
                        RunScript("$('#divPatientMessage').show();")
                        RunScript("$('#btnMsgOK').show();")
                        RunScript("$('#btnMsgClose').hide();")
                        RunScript("$('#btnMsgOK').focus();")
                    End If
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows a warning, focuses that control and
    ''' returns False. The order is salutation, name, mobile, DOB, e-mail format if given, at least
    ''' one procedure, then gender.
    ''' </summary>
    Function ValidatePage() As Boolean

        ' Index 0 is the "--Select--" item. The dropdown is re-enabled here because ControlLock
        ' may have disabled it for an existing patient.
        If cmbSalutation.SelectedIndex = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Select Title');", True)
            cmbSalutation.Enabled = True
            cmbSalutation.Focus()
            _genFun.RunScript(Me, "Showdate();", False)
            Return False
        End If
        If txtFirstName.Value.Trim.ToUpper.Length = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Enter Patient Name')", False)
            txtFirstName.Focus()
            _genFun.RunScript(Me, "Showdate();", False)
            Return False
        End If
        If txtMobile.Value.Trim.Length = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Enter Mobile Number')", False)
            txtMobile.Focus()
            _genFun.RunScript(Me, "Showdate();", False)
            Return False
        End If
        If txtDOB.Value.Trim.Length = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Enter DOB')", False)
            txtDOB.Focus()
            _genFun.RunScript(Me, "Showdate();", False)
            Return False
        End If
        ' An empty e-mail is allowed. Only a non-empty one is checked with IsEmail.
        If txtEmail.Value.Trim <> "" Then
            If Not IsEmail(txtEmail.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Enter a Valid Email ID')", False)
                txtEmail.Focus()
                _genFun.RunScript(Me, "Showdate();", False)
                Return False
            End If
        End If
        ' The procedure list is read from the repeater's rendered items, so at least one procedure
        ' must have been added or loaded.
        If RptProcedure.Items.Count = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Select a Procedure')", False)
            cmbProcedure.Focus()
            Return False
        End If
        ' Gender index 0 is treated as no selection, the same as index -1.
        If DdlGender.SelectedIndex <= 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Select a Gender')", False)
            DdlGender.Focus()
            Return False
        End If

        Return True
    End Function

End Class
