Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Public Class ayurveda_newayurappointment_aspx
    Inherits Global.NewAyurAppointment

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Ayurveda/NewAyurAppointment.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/Ayurveda/NewAyurAppointment.aspx"
            dependencies(1) = "~/Ayurveda/NewAyurAppointment.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim ctrl As ScriptManager = New ScriptManager()
        ScriptManager1 = ctrl
        ctrl.ID = "ScriptManager1"
        ctrl.AsyncPostBackTimeout = 360000
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchPatientID() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchPatientID = ctrl
        ctrl.Name = "txtPatientID"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchPatientID"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.MaxLength = 10
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "PatientID")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText EnableSelection")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchMobile() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchMobile = ctrl
        ctrl.Name = "txtSearchMobile"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchMobile"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numPlusOnly(event);")
        ctrl.MaxLength = 25
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Give Mobile")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Mobile")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchFullName() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchFullName = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchFullName"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient Name")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 30%;" & vbCrLf & "                            margin-top: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchGender() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchGender = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchGender"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "M/F")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        ctrl.MaxLength = 1
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 5%; margin-top: 3px;" & vbCrLf & "                            text-transform: uppercase;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchDOB() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchDOB = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchDOB"
        ctrl.MaxLength = 10
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DOB [dd/mm/yyyy]")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%; margin-top: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchEmail() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchEmail = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchEmail"
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Email")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        ctrl.MaxLength = 70
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%; margin-top: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearchNationality() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtSearchNationality = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSearchNationality"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return alphabetOnly(event);")
        ctrl.MaxLength = 20
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Nationality")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 30%;" & vbCrLf & "                            margin-top: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSearch() As HtmlButton
        Dim ctrl As HtmlButton = New HtmlButton()
        btnSearch = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
        ctrl.ID = "btnSearch"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: right;width: 100px; height: 30px;top:5px;left:-23px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            Search[Alt+R]"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClear() As HtmlButton
        Dim ctrl As HtmlButton = New HtmlButton()
        btnClear = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnClear"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", " width: 100px; height: 30px;top:3px; ")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            Clear[Alt+C]" & vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlAppSearch() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        AppSearch = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "AppSearch"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim searchPatientID As HtmlInputText = __BuildControltxtSearchPatientID()
        parser.AddParsedSubObject(searchPatientID)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim searchMobile As HtmlInputText = __BuildControltxtSearchMobile()
        parser.AddParsedSubObject(searchMobile)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & "                        " & vbCrLf & "                        "))
        Dim searchFullName As HtmlInputText = __BuildControltxtSearchFullName()
        parser.AddParsedSubObject(searchFullName)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim searchGender As HtmlInputText = __BuildControltxtSearchGender()
        parser.AddParsedSubObject(searchGender)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <br />" & vbCrLf & "                        "))
        Dim searchDOB As HtmlInputText = __BuildControltxtSearchDOB()
        parser.AddParsedSubObject(searchDOB)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim searchEmail As HtmlInputText = __BuildControltxtSearchEmail()
        parser.AddParsedSubObject(searchEmail)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim searchNationality As HtmlInputText = __BuildControltxtSearchNationality()
        parser.AddParsedSubObject(searchNationality)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                         "))
        Dim searchButton As HtmlButton = __BuildControlbtnSearch()
        parser.AddParsedSubObject(searchButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Dim clearButton As HtmlButton = __BuildControlbtnClear()
        parser.AddParsedSubObject(clearButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </button>" & vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel1Content(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim searchDiv As HtmlGenericControl = __BuildControlAppSearch()
        parser.AddParsedSubObject(searchDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel1() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        UpdatePanel1 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlUpdatePanel1Content))
        ctrl.ID = "UpdatePanel1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlLoadMessageTemplate(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""divNormalMessage"">" & vbCrLf & "                        Processing.. Please Wait...</div>" & vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLoadMessage() As UpdateProgress
        Dim ctrl As UpdateProgress = New UpdateProgress()
        divLoadMessage = ctrl
        ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlLoadMessageTemplate))
        ctrl.ID = "divLoadMessage"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidpatno() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidpatno = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidpatno"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsAltRowStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdAltItemStyle DocRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsRowStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdItemStyle DocRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsHeaderStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdHeader"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsPagerSettings(ByVal settings As PagerSettings)
        settings.Mode = PagerButtons.NumericFirstLast
        settings.FirstPageText = "First"
        settings.NextPageText = "Next"
        settings.PreviousPageText = "Prev."
        settings.LastPageText = "Last"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsPagerStyle(ByVal style As TableItemStyle)
        style.CssClass = "pgr"
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientNoColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtNo"
        field.HeaderText = "Patient No"
        field.ItemStyle.CssClass = "EnableSelection"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientNameColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtFullName"
        field.HeaderText = "Name"
        field.ItemStyle.Wrap = True
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientGenderColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtGender"
        field.HeaderText = "Gender"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientAgeColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtAge"
        field.HeaderText = "Age"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.Wrap = False
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientMobileColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtMobile"
        field.HeaderText = "Mobile No"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientEmailColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtEmail"
        field.HeaderText = "Email"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientNationalityColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PtNationality"
        field.HeaderText = "Nationality"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPatientsColumns(ByVal columns As DataControlFieldCollection)
        Dim patientNo As BoundField = __BuildControlPatientNoColumn()
        columns.Add(patientNo)
        Dim patientName As BoundField = __BuildControlPatientNameColumn()
        columns.Add(patientName)
        Dim patientGender As BoundField = __BuildControlPatientGenderColumn()
        columns.Add(patientGender)
        Dim patientAge As BoundField = __BuildControlPatientAgeColumn()
        columns.Add(patientAge)
        Dim patientMobile As BoundField = __BuildControlPatientMobileColumn()
        columns.Add(patientMobile)
        Dim patientEmail As BoundField = __BuildControlPatientEmailColumn()
        columns.Add(patientEmail)
        Dim patientNationality As BoundField = __BuildControlPatientNationalityColumn()
        columns.Add(patientNationality)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlgrdPatients() As GridView
        Dim ctrl As GridView = New GridView()
        grdPatients = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "grdPatients"
        ctrl.CssClass = "grdDetails"
        ctrl.AutoGenerateColumns = False
        Dim keyNames As String() = New String(0) {}
        keyNames(0) = "PtNo"
        ctrl.DataKeyNames = keyNames
        ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.None
        ctrl.CellSpacing = 1
        ctrl.AllowPaging = True
        ctrl.PageSize = 10
        __BuildControlPatientsAltRowStyle(ctrl.AlternatingRowStyle)
        __BuildControlPatientsRowStyle(ctrl.RowStyle)
        __BuildControlPatientsHeaderStyle(ctrl.HeaderStyle)
        __BuildControlPatientsPagerSettings(ctrl.PagerSettings)
        __BuildControlPatientsPagerStyle(ctrl.PagerStyle)
        __BuildControlPatientsColumns(ctrl.Columns)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSearchListDiv() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        SearchListDiv = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "SearchListDiv"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div id=""divPatientGrid"" style=""overflow: auto; width: 100%; height: 405px; padding: 0px"">" & vbCrLf & "                            <!--border:1px solid rgb(185, 181, 181)-->" & vbCrLf & "                            "))
        Dim patientNo As HtmlInputHidden = __BuildControlhidpatno()
        parser.AddParsedSubObject(patientNo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim patients As GridView = __BuildControlgrdPatients()
        parser.AddParsedSubObject(patients)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientID() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblPatientID = ctrl
        ctrl.ID = "lblPatientID"
        ctrl.Visible = False
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppStatus EnableSelection")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-left: 15px; margin-top: -13px;background-color:rgb(221,221,221); color:black;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbSalutation() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbSalutation = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbSalutation")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbSalutation"
        ctrl.CssClass = "Mandatory"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientType() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        lblPatientType = ctrl
        ctrl.ID = "lblPatientType"
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Patient Type")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: #FA8506;" & vbCrLf & "                                                    font-size: 14px; font-weight: bold; text-align: right;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtFirstName() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtFirstName = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtFirstName"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient Name")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText Mandatory")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtMobile() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtMobile = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtMobile"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numPlusOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Mobile")
        ctrl.MaxLength = 25
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText Mandatory")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtEmail() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtEmail = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtEmail"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.MaxLength = 70
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "E-mail")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkreference() As HtmlInputCheckBox
        Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
        chkreference = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkreference"
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "ChangeDisable(this);")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbRefDoctor() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbRefDoctor = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "color: #FA8506; font-weight: bold; width: 101.9%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbRefDoctor")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbRefDoctor"
        CType(ctrl, IAttributeAccessor).SetAttribute("disabled", "disabled")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbRefHospital() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbRefHospital = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "color: #FA8506; font-weight: bold; width: 101.9%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbRefHospital")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbRefHospital"
        CType(ctrl, IAttributeAccessor).SetAttribute("disabled", "disabled")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkConfirm() As HtmlInputCheckBox
        Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
        chkConfirm = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkConfirm"
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "ShowRemarksPopup(this);")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtconfirmationremarks() As HtmlTextArea
        Dim ctrl As HtmlTextArea = New HtmlTextArea()
        txtconfirmationremarks = ctrl
        ctrl.Rows = 3
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.ID = "txtconfirmationremarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%; resize: none;")
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "80")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDOB() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtDOB = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtDOB"
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
        ctrl.MaxLength = 10
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory ")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 70px")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAgeYears() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtAgeYears = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtAgeYears"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "YY")
        ctrl.MaxLength = 3
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAgeMonths() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtAgeMonths = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtAgeMonths"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "MM")
        ctrl.MaxLength = 2
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAgeDays() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtAgeDays = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtAgeDays"
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD")
        ctrl.MaxLength = 2
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlGenderSelectItem() As ListItem
        Dim item As ListItem = New ListItem()
        item.Text = "--Select--"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlGenderMaleItem() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "M"
        item.Text = "Male"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlGenderFemaleItem() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "F"
        item.Text = "Female"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlGenderOthersItem() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "O"
        item.Text = "Others"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlGenderItems(ByVal items As ListItemCollection)
        Dim selectItem As ListItem = __BuildControlGenderSelectItem()
        items.Add(selectItem)
        Dim maleItem As ListItem = __BuildControlGenderMaleItem()
        items.Add(maleItem)
        Dim femaleItem As ListItem = __BuildControlGenderFemaleItem()
        items.Add(femaleItem)
        Dim othersItem As ListItem = __BuildControlGenderOthersItem()
        items.Add(othersItem)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlDdlGender() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        DdlGender = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "DdlGender"
        __BuildControlGenderItems(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAddress() As HtmlTextArea
        Dim ctrl As HtmlTextArea = New HtmlTextArea()
        txtAddress = ctrl
        ctrl.Rows = 3
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.ID = "txtAddress"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%")
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "80")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtRemarks() As HtmlTextArea
        Dim ctrl As HtmlTextArea = New HtmlTextArea()
        txtRemarks = ctrl
        ctrl.Rows = 2
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        ctrl.ID = "txtRemarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%; resize: none;")
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "75")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtPatientId() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        txtPatientId = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtPatientId"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtArrived() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        txtArrived = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtArrived"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnMode() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hdnMode = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnMode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlAppContentDiv() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        AppContentDiv = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "AppContentDiv"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <p>" & vbCrLf & "                            &nbsp;</p>" & vbCrLf & "                        "))
        Dim patientIDLabel As HtmlGenericControl = __BuildControllblPatientID()
        parser.AddParsedSubObject(patientIDLabel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 596, True))
        Dim salutation As DropDownList = __BuildControlcmbSalutation()
        parser.AddParsedSubObject(salutation)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Dim patientTypeLabel As HtmlGenericControl = __BuildControllblPatientType()
        parser.AddParsedSubObject(patientTypeLabel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(596, 414, True))
        Dim firstName As HtmlInputText = __BuildControltxtFirstName()
        parser.AddParsedSubObject(firstName)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1010, 450, True))
        Dim mobile As HtmlInputText = __BuildControltxtMobile()
        parser.AddParsedSubObject(mobile)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1460, 411, True))
        Dim email As HtmlInputText = __BuildControltxtEmail()
        parser.AddParsedSubObject(email)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                        <tr>" & vbCrLf & "                                            <td nowrap>" & vbCrLf & "                                                "))
        Dim reference As HtmlInputCheckBox = __BuildControlchkreference()
        parser.AddParsedSubObject(reference)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1871, 717, True))
        Dim refDoctor As DropDownList = __BuildControlcmbRefDoctor()
        parser.AddParsedSubObject(refDoctor)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2588, 415, True))
        Dim refHospital As DropDownList = __BuildControlcmbRefHospital()
        parser.AddParsedSubObject(refHospital)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3003, 352, True))
        Dim confirm As HtmlInputCheckBox = __BuildControlchkConfirm()
        parser.AddParsedSubObject(confirm)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3355, 605, True))
        Dim confirmationRemarks As HtmlTextArea = __BuildControltxtconfirmationremarks()
        parser.AddParsedSubObject(confirmationRemarks)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3960, 1058, True))
        Dim dob As HtmlInputText = __BuildControltxtDOB()
        parser.AddParsedSubObject(dob)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5018, 433, True))
        Dim ageYears As HtmlInputText = __BuildControltxtAgeYears()
        parser.AddParsedSubObject(ageYears)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5451, 435, True))
        Dim ageMonths As HtmlInputText = __BuildControltxtAgeMonths()
        parser.AddParsedSubObject(ageMonths)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5886, 436, True))
        Dim ageDays As HtmlInputText = __BuildControltxtAgeDays()
        parser.AddParsedSubObject(ageDays)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6322, 921, True))
        Dim gender As DropDownList = __BuildControlDdlGender()
        parser.AddParsedSubObject(gender)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7243, 495, True))
        Dim address As HtmlTextArea = __BuildControltxtAddress()
        parser.AddParsedSubObject(address)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7738, 495, True))
        Dim remarks As HtmlTextArea = __BuildControltxtRemarks()
        parser.AddParsedSubObject(remarks)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8233, 823, True))
        Dim patientId As HtmlInputHidden = __BuildControltxtPatientId()
        parser.AddParsedSubObject(patientId)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim arrived As HtmlInputHidden = __BuildControltxtArrived()
        parser.AddParsedSubObject(arrived)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim mode As HtmlInputHidden = __BuildControlhdnMode()
        parser.AddParsedSubObject(mode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                  " & vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryAltRowStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdAltItemStyle DocRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryRowStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdItemStyle DocRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryHeaderStyle(ByVal style As TableItemStyle)
        style.CssClass = "grdHeader"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryPagerSettings(ByVal settings As PagerSettings)
        settings.Mode = PagerButtons.NumericFirstLast
        settings.FirstPageText = "First"
        settings.NextPageText = "Next"
        settings.PreviousPageText = "Prev."
        settings.LastPageText = "Last"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryPagerStyle(ByVal style As TableItemStyle)
        style.CssClass = "pgr"
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlHistoryDateColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "PTD_DATETIME"
        field.DataFormatString = "{0:dd/MM/yyyy hh:mm:ss tt}"
        field.HeaderText = "Appointment Date"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHistoryEquipmentColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "DOC_NAME"
        field.HeaderText = "Equipment Name"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHistoryCurrentStatusColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "STATUS"
        field.HeaderText = "Current Status"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHistoryReturnValueColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "val"
        field.HeaderText = "ReturnValue"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        field.Visible = False
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHistoryStatusColumn() As BoundField
        Dim field As BoundField = New BoundField()
        field.DataField = "AppStatus"
        field.HeaderText = "Status"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlHistoryColumns(ByVal columns As DataControlFieldCollection)
        Dim dateColumn As BoundField = __BuildControlHistoryDateColumn()
        columns.Add(dateColumn)
        Dim equipmentColumn As BoundField = __BuildControlHistoryEquipmentColumn()
        columns.Add(equipmentColumn)
        Dim currentStatusColumn As BoundField = __BuildControlHistoryCurrentStatusColumn()
        columns.Add(currentStatusColumn)
        Dim returnValueColumn As BoundField = __BuildControlHistoryReturnValueColumn()
        columns.Add(returnValueColumn)
        Dim statusColumn As BoundField = __BuildControlHistoryStatusColumn()
        columns.Add(statusColumn)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlAppHistoryGrid() As GridView
        Dim ctrl As GridView = New GridView()
        AppHistoryGrid = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "AppHistoryGrid"
        ctrl.CssClass = "grdDetails2"
        ctrl.AutoGenerateColumns = False
        ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.None
        ctrl.CellSpacing = 1
        ctrl.AllowPaging = False
        ctrl.PageSize = 10
        __BuildControlHistoryAltRowStyle(ctrl.AlternatingRowStyle)
        __BuildControlHistoryRowStyle(ctrl.RowStyle)
        __BuildControlHistoryHeaderStyle(ctrl.HeaderStyle)
        __BuildControlHistoryPagerSettings(ctrl.PagerSettings)
        __BuildControlHistoryPagerStyle(ctrl.PagerStyle)
        __BuildControlHistoryColumns(ctrl.Columns)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlAppHistoryDiv() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        AppHistoryDiv = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "AppHistoryDiv"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%; height: 114px; padding: 5px;")
        ctrl.Visible = False
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9056, 729, True))
        Dim historyGrid As GridView = __BuildControlAppHistoryGrid()
        parser.AddParsedSubObject(historyGrid)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel2Content(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim searchListDiv As HtmlGenericControl = __BuildControlSearchListDiv()
        parser.AddParsedSubObject(searchListDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim contentDiv As HtmlGenericControl = __BuildControlAppContentDiv()
        parser.AddParsedSubObject(contentDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                    "))
        Dim historyDiv As HtmlGenericControl = __BuildControlAppHistoryDiv()
        parser.AddParsedSubObject(historyDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlSearchTrigger() As AsyncPostBackTrigger
        Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
        trigger.ControlID = "btnSearch"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlClearTrigger() As AsyncPostBackTrigger
        Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
        trigger.ControlID = "btnClear"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel2Triggers(ByVal triggers As UpdatePanelTriggerCollection)
        Dim searchTrigger As AsyncPostBackTrigger = __BuildControlSearchTrigger()
        triggers.Add(searchTrigger)
        Dim clearTrigger As AsyncPostBackTrigger = __BuildControlClearTrigger()
        triggers.Add(clearTrigger)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel2() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        UpdatePanel2 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlUpdatePanel2Content))
        ctrl.ID = "UpdatePanel2"
        __BuildControlUpdatePanel2Triggers(ctrl.Triggers)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnselect() As HtmlButton
        Dim ctrl As HtmlButton = New HtmlButton()
        btnselect = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnselect"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "WhiteButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            select "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSaveAppointment() As HtmlButton
        Dim ctrl As HtmlButton = New HtmlButton()
        btnSaveAppointment = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        ctrl.ID = "btnSaveAppointment"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: none;width:100px; height:30px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        Save[Alt+S]"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel6Content(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "             <div id=""divFooterTools"" class=""LGBorder LGShadow"" style=""position: fixed; bottom: 0px;left:0px;" & vbCrLf & "                background-color: #f1f1f1; height:26px; width: 77.2%; padding: 6px; text-align: right;"">" & vbCrLf & "                    "))
        Dim selectButton As HtmlButton = __BuildControlbtnselect()
        parser.AddParsedSubObject(selectButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                   "))
        Dim saveButton As HtmlButton = __BuildControlbtnSaveAppointment()
        parser.AddParsedSubObject(saveButton)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9785, 270, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel6() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        UpdatePanel6 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlUpdatePanel6Content))
        ctrl.ID = "UpdatePanel6"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidmonthage() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidmonthage = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidmonthage"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhiddayage() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hiddayage = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hiddayage"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidyearage() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidyearage = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidyearage"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhiddob() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hiddob = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hiddob"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidSex() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidSex = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSex"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidoldtotime() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidoldtotime = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidoldtotime"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAppDate() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAppDate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblAppDate"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                18 Feb 2013"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAppStartTimeCaption() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAppStartTimeCaption = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Label")
        ctrl.ID = "lblAppStartTimeCaption"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Start on" & vbCrLf & "            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAppStartTime() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAppStartTime = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblAppStartTime"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                09:30"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAppEndTimeCaption() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAppEndTimeCaption = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Label")
        ctrl.ID = "lblAppEndTimeCaption"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                End at"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbSlotTimeTo() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbSlotTimeTo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-left: 10px; margin-top: 1px; font-weight: bold")
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbSlotTimeTo")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbSlotTimeTo"
        ctrl.AutoPostBack = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbDoctor() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbDoctor = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-left: 10px; margin-top: 1px;  font-weight: bold;" & vbCrLf & "                        width: 90%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbDoctor")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbDoctor"
        ctrl.AutoPostBack = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbProcedure() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        cmbProcedure = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-left: 10px; margin-top: 1px; font-weight: bold;" & vbCrLf & "                        width: 80%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "cmbProcedure")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
        ctrl.ID = "cmbProcedure"
        ctrl.AutoPostBack = True
        ctrl.CssClass = "Mandatory"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnadd() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        btnadd = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        ctrl.ID = "btnadd"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:15px;float:right;")
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "AddProcedure();")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("<img src=""../img/add.png"" height=""15"" />"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnaddproced() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        btnaddproced = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnaddproced"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlProcedureHeaderTemplate(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10055, 523, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlProcedureNameLiteral() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                            <tr>" & vbCrLf & "                                <td style=""width:220px;max-width:220px;white-space:normal;overflow:hidden;"">" & vbCrLf & "                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                    ")
        AddHandler ctrl.DataBinding, AddressOf __DataBindingProcedureNameLiteral
        Return ctrl
    End Function

    Public Sub __DataBindingProcedureNameLiteral(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Convert.ToString(container.DataItem("PROCDNAME"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlProcedureCodeHidden() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidpdcode"
        AddHandler ctrl.DataBinding, AddressOf __DataBindingProcedureCodeHidden
        Return ctrl
    End Function

    Public Sub __DataBindingProcedureCodeHidden(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("PDCODE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlProcedureNameHidden() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidprocdname"
        AddHandler ctrl.DataBinding, AddressOf __DataBindingProcedureNameHidden
        Return ctrl
    End Function

    Public Sub __DataBindingProcedureNameHidden(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("PROCDNAME"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlProcedureDeleteButton() As ImageButton
        Dim ctrl As ImageButton = New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "imgDel"
        ctrl.CommandName = "DelProc"
        ctrl.ImageUrl = "~/img/cross_close.png"
        ctrl.CssClass = "NewButton"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 0px;" & vbCrLf & "    padding: 2px;")
        AddHandler ctrl.DataBinding, AddressOf __DataBindingProcedureDeleteButton
        Return ctrl
    End Function

    Public Sub __DataBindingProcedureDeleteButton(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.CommandArgument = System.Convert.ToString(container.DataItem("PDCODE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlProcedureItemTemplate(ByVal container As Control)
        Dim nameLiteral As DataBoundLiteralControl = __BuildControlProcedureNameLiteral()
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(nameLiteral)
        Dim codeHidden As HtmlInputHidden = __BuildControlProcedureCodeHidden()
        parser.AddParsedSubObject(codeHidden)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim nameHidden As HtmlInputHidden = __BuildControlProcedureNameHidden()
        parser.AddParsedSubObject(nameHidden)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                 <td style=""width:25px;max-width:100px;""> " & vbCrLf & "                                 "))
        Dim deleteButton As ImageButton = __BuildControlProcedureDeleteButton()
        parser.AddParsedSubObject(deleteButton)
        parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf & "                                 </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlProcedureFooterTemplate(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </table>" & vbCrLf & "                        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRptProcedure() As Repeater
        Dim ctrl As Repeater = New Repeater()
        RptProcedure = ctrl
        ctrl.TemplateControl = Me
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlProcedureHeaderTemplate))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlProcedureItemTemplate))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlProcedureFooterTemplate))
        ctrl.ID = "RptProcedure"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblStotDurCaption() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblStotDurCaption = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Label")
        ctrl.ID = "lblStotDurCaption"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Slot Duration"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAppDuration() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAppDuration = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblAppDuration"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        (15 Mintues)"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMachineName() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblMachineName = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblMachineName"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Machine Name"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMachineType() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblMachineType = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblMachineType"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        MachineType"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAE() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("h1")
        lblAE = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "SmallValues")
        ctrl.ID = "lblAE"
        ctrl.Visible = False
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnMachineCode() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hdnMachineCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnMachineCode"
        ctrl.Value = ""
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnEqTypeCode() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hdnEqTypeCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnEqTypeCode"
        ctrl.Value = ""
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel3Content(ByVal container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim slotTimeTo As DropDownList = __BuildControlcmbSlotTimeTo()
        parser.AddParsedSubObject(slotTimeTo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <h1 class=""Label"">" & vbCrLf & "                        Doctor</h1>" & vbCrLf & "                    "))
        Dim doctor As DropDownList = __BuildControlcmbDoctor()
        parser.AddParsedSubObject(doctor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <h1 class=""Label"">" & vbCrLf & "                        Add Procedure</h1>" & vbCrLf & "                    "))
        Dim procedure As DropDownList = __BuildControlcmbProcedure()
        parser.AddParsedSubObject(procedure)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim addDiv As HtmlGenericControl = __BuildControlbtnadd()
        parser.AddParsedSubObject(addDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim addProcedureButton As HtmlInputButton = __BuildControlbtnaddproced()
        parser.AddParsedSubObject(addProcedureButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div style=""height:150px;min-height:75px; max-height:150px;overflow-y:auto;overflow-x:hidden;"">" & vbCrLf & "                    "))
        Dim procedures As Repeater = __BuildControlRptProcedure()
        parser.AddParsedSubObject(procedures)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    "))
        Dim slotDurationCaption As HtmlGenericControl = __BuildControllblStotDurCaption()
        parser.AddParsedSubObject(slotDurationCaption)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim appDuration As HtmlGenericControl = __BuildControllblAppDuration()
        parser.AddParsedSubObject(appDuration)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <h1 class=""Label"">" & vbCrLf & "                        Appointment for</h1>" & vbCrLf & "                    "))
        Dim machineName As HtmlGenericControl = __BuildControllblMachineName()
        parser.AddParsedSubObject(machineName)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim machineType As HtmlGenericControl = __BuildControllblMachineType()
        parser.AddParsedSubObject(machineType)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim aeLabel As HtmlGenericControl = __BuildControllblAE()
        parser.AddParsedSubObject(aeLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim machineCode As HtmlInputHidden = __BuildControlhdnMachineCode()
        parser.AddParsedSubObject(machineCode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim eqTypeCode As HtmlInputHidden = __BuildControlhdnEqTypeCode()
        parser.AddParsedSubObject(eqTypeCode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlSlotTimeToTrigger() As AsyncPostBackTrigger
        Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
        trigger.ControlID = "cmbSlotTimeTo"
        trigger.EventName = "SelectedIndexChanged"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlUpdatePanel3Triggers(ByVal triggers As UpdatePanelTriggerCollection)
        Dim slotTimeToTrigger As AsyncPostBackTrigger = __BuildControlSlotTimeToTrigger()
        triggers.Add(slotTimeToTrigger)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel3() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        UpdatePanel3 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlUpdatePanel3Content))
        ctrl.ID = "UpdatePanel3"
        __BuildControlUpdatePanel3Triggers(ctrl.Triggers)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlAppRightDiv() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        AppRightDiv = ctrl
        ctrl.ID = "AppRightDiv"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 97%;color:black;box-shadow:none;top:2px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10578, 285, True))
        Dim appDate As HtmlGenericControl = __BuildControllblAppDate()
        parser.AddParsedSubObject(appDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Dim startTimeCaption As HtmlGenericControl = __BuildControllblAppStartTimeCaption()
        parser.AddParsedSubObject(startTimeCaption)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Dim startTime As HtmlGenericControl = __BuildControllblAppStartTime()
        parser.AddParsedSubObject(startTime)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Dim endTimeCaption As HtmlGenericControl = __BuildControllblAppEndTimeCaption()
        parser.AddParsedSubObject(endTimeCaption)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Dim panel As UpdatePanel = __BuildControlUpdatePanel3()
        parser.AddParsedSubObject(panel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "           " & vbCrLf & "        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlNewAppointment() As HtmlForm
        Dim ctrl As HtmlForm = New HtmlForm()
        NewAppointment = ctrl
        ctrl.ID = "NewAppointment"
        ctrl.Name = "NewAppointment"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim scriptManager As ScriptManager = __BuildControlScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""AppLeftDiv"" class=""LGBorder"" style=""height: 99%; width:78.4%;top:2px;left:0px; box-shadow:none;color:black;"">" & vbCrLf & "            "))
        Dim searchPanel As UpdatePanel = __BuildControlUpdatePanel1()
        parser.AddParsedSubObject(searchPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Dim loadMessage As UpdateProgress = __BuildControldivLoadMessage()
        parser.AddParsedSubObject(loadMessage)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""divMessage"" class=""divNormalMessage"" style=""display: none"">" & vbCrLf & "            </div>" & vbCrLf & "            "))
        Dim contentPanel As UpdatePanel = __BuildControlUpdatePanel2()
        parser.AddParsedSubObject(contentPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "              "))
        Dim footerPanel As UpdatePanel = __BuildControlUpdatePanel6()
        parser.AddParsedSubObject(footerPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & vbCrLf & "        "))
        Dim monthAge As HtmlInputHidden = __BuildControlhidmonthage()
        parser.AddParsedSubObject(monthAge)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim dayAge As HtmlInputHidden = __BuildControlhiddayage()
        parser.AddParsedSubObject(dayAge)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim yearAge As HtmlInputHidden = __BuildControlhidyearage()
        parser.AddParsedSubObject(yearAge)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim dob As HtmlInputHidden = __BuildControlhiddob()
        parser.AddParsedSubObject(dob)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim sex As HtmlInputHidden = __BuildControlhidSex()
        parser.AddParsedSubObject(sex)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim oldToTime As HtmlInputHidden = __BuildControlhidoldtotime()
        parser.AddParsedSubObject(oldToTime)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim rightDiv As HtmlGenericControl = __BuildControlAppRightDiv()
        parser.AddParsedSubObject(rightDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal container As ayurveda_newayurappointment_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10863, 11887, False))
        Dim form As HtmlForm = __BuildControlNewAppointment()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22750, 803, True))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 2075109446
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
