Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Partial Class NS_NSChartRequistion
    Inherits System.Web.UI.Page
    Dim NSChartRequistionBLL As New NSChartRequistionBLL
    Dim OPChartIssueBLL As New MRDChartIssueBLL
    Dim _genFun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim PatientBLL As New PatientBLL
            Dim dtoutlet As New DataTable
            Dim dthooutlet As New DataTable
            _genFun.CheckSession()
            If Not IsPostBack Then
                hdnedit.Value = "S"
                btDelete.Enabled = False
                ' When the page is reached from patient search with a ptno, the ID is prefilled,
                ' Delete is enabled and the field's client keydown handler is fired through a
                ' registered script.
                If Request("from") = "Patientsearch" And Request("ptno") <> "" Then
                    Me.txtPatientID.Text = Request("ptno")
                    btDelete.Enabled = True
                    RunScript("$('#txtPatientID').keydown();")
                End If
                ' If the hidden serial-number field already holds a value on first load, that
                ' requisition is opened through LoadChart, which switches the mode from "S" to
                ' "E".
                If hidslnosearch.Value <> "" Then
                    LoadChart(hidslnosearch.Value.Trim)
                End If
            End If
            ' A Pt_No in the query string locks the patient ID to that patient on every request,
            ' not just the first, and refreshes the banner labels. Without Pt_No the field is
            ' enabled again on each request, including one where LoadChart disabled it earlier in
            ' this method.
            If Request("Pt_No") <> "" Then
                Me.txtPatientID.Text = Request("Pt_No")
                RunScript("$('#txtDescription').focus();")
                txtPatientID.Enabled = False
                PatientDetailsSearch(Request("Pt_No"))
                RunScript("$('#txtDescription').focus();")
            Else
                txtPatientID.Enabled = True
            End If
            If hdnedit.Value = "E" And Request("__EVENTTARGET") = btnadvsav.UniqueID Then ' an update keeps the outlet of the requisition that LoadChart opened
            ElseIf Request("Module") = "WE" Then
                dthooutlet = NSChartRequistionBLL.LoadOutletForEMR()
                If dthooutlet.Rows.Count > 0 Then
                    If Not IsDBNull(dthooutlet.Rows(0).Item("OU_CODE")) Then
                        hdnoucode.Value = dthooutlet.Rows(0).Item("OU_CODE").ToString
                    End If
                    If Not IsDBNull(dthooutlet.Rows(0).Item("OUC_DESC")) Then
                        txtoutlet.Value = dthooutlet.Rows(0).Item("OUC_DESC").ToString
                    End If
                End If
            Else
                ' Otherwise the outlet is the session's OutletCode. hdnoucode is set even when the
                ' description lookup returns no rows, and in that case txtoutlet keeps its
                ' previous text.
                dtoutlet = NSChartRequistionBLL.LoadOutletDesc(Session("OutletCode"))
                hdnoucode.Value = Session("OutletCode")
                If dtoutlet.Rows.Count > 0 Then
                    txtoutlet.Value = dtoutlet.Rows(0).Item("OUC_DESC").ToString
                End If
            End If
            ' The requester defaults to the logged-in user's name only on the first load, so a
            ' value the user edits survives postbacks. LoadChart may later replace it with
            ' RRC_REQBY.
            If Not IsPostBack Then
                txtrequest.Value = Session("UserName").ToString
            End If
            ' hdnChanged is reset to "0" on every round trip, whichever handler runs afterwards.
            hdnChanged.Value = "0"
            ' Registered scripts last only for the response being built, so the date picker setup
            ' is registered again on every request.
            _genFun.RunScript(Me, "SetDateTimePicker();", False)
            ' Module=WE shows the dialog title bar, the close button and the title. Other callers
            ' hide them and pull the content up, except CallFrom=PAM, where none of these layout
            ' scripts are registered.
            If Request("Module") = "WE" Then
                _genFun.RunScript(Me, "$('.ui-dialog-titlebar').show();", False)
                _genFun.RunScript(Me, "$('#divMain').attr('style', 'margin-top:8px;');", False)
                _genFun.RunScript(Me, "$('#divdetl').attr('style', 'margin-top:7px;margin-left: 9px;');", False)
                _genFun.RunScript(Me, "$('#DivRightCloseButton').show();", False)
                _genFun.RunScript(Me, "$('.TitleDisplay').show();", False)
            Else
                If Request("CallFrom") <> "PAM" Then
                    _genFun.RunScript(Me, "$('.TitleDisplay').attr('style', 'display:none;');", False)
                    _genFun.RunScript(Me, "$('#divMain').attr('style', 'margin-top:-27px;');", False)
                    _genFun.RunScript(Me, "$('#divdetl').attr('style', 'margin-top:7px;margin-left: 9px;');", False)
                    _genFun.RunScript(Me, "$('#DivRightCloseButton').hide();", False)
                End If
            End If

        Catch ex As Exception

            ' Load failures are only logged with the method name and raw URL. No message is shown,
            ' and the page renders with whatever was set before the exception.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' When ChartIssueDetails returns no row, nothing changes, and the mode and fields stay as they
    ''' were. When it finds one, the form is filled from the first row, the serial is kept in
    ''' hdnrrslno for UpdateChartIssue and DeleteChartIssue, and hdnedit becomes "E".
    ''' </summary>
    Private Sub LoadChart(ByVal rrslno As String)
        Dim dtchartissue As New DataTable
        Dim _gen As New GenFunction
        dtchartissue = OPChartIssueBLL.ChartIssueDetails(rrslno)
        If dtchartissue.Rows.Count > 0 Then
            BtnNew.Disabled = False
            txtPatientID.Enabled = False
            btDelete.Enabled = True
            btSave.Disabled = False
            hdnrrslno.Value = rrslno
            Me.txtPatientID.Text = dtchartissue.Rows(0).Item("PT_NO").ToString
            Me.txtsalut.Value = dtchartissue.Rows(0).Item("SAC_ALIAS").ToString
            Me.txtname.Value = dtchartissue.Rows(0).Item("PTC_PTNAME").ToString
            Me.txtadd1.Value = dtchartissue.Rows(0).Item("PTC_LOADD1").ToString
            Me.txtadd2.Value = dtchartissue.Rows(0).Item("PTC_LOADD2").ToString
            Me.txtadd3.Value = dtchartissue.Rows(0).Item("PTC_LOADD3").ToString
            Me.txtadd4.Value = dtchartissue.Rows(0).Item("PTC_LOADD4").ToString
            Me.txtyear.Value = dtchartissue.Rows(0).Item("PTN_YEARAGE").ToString
            Me.txtmonth.Value = dtchartissue.Rows(0).Item("PTN_MONTHAGe").ToString
            Me.txtdays.Value = dtchartissue.Rows(0).Item("PTN_dayAGe").ToString
            Me.txtphone.Value = dtchartissue.Rows(0).Item("PTC_MOBILE").ToString
            Me.txtpincode.Value = dtchartissue.Rows(0).Item("PTC_LOPIN").ToString
            Me.txtoutlet.Value = dtchartissue.Rows(0).Item("OUC_DESC").ToString
            ' The outlet code is taken from the record itself. Page_Load leaves hdnoucode alone
            ' when the save button posts back in edit mode, so an update sends the requisition's
            ' own outlet rather than the session's.
            hdnoucode.Value = dtchartissue.Rows(0).Item("OU_CODE").ToString
            Me.txtrequest.Value = dtchartissue.Rows(0).Item("RRC_REQBY").ToString
            Me.txtDescription.Value = dtchartissue.Rows(0).Item("RRC_DESC").ToString
            Me.txtDate.Value = _gen.GetDateString(dtchartissue.Rows(0).Item("RRD_DATE"), "dd/MM/yyyy")
            ' RRC_CANCEL is kept in hdnrrcancel. A value of "C" marks a cancelled requisition, and
            ' btnadvsav then refuses both edit and delete. The "Cancelled" label is only set here
            ' and is cleared by BtnNew.
            hdnrrcancel.Value = dtchartissue.Rows(0).Item("RRC_CANCEL").ToString
            If hdnrrcancel.Value = "C" Then
                rrcanc.InnerText = "Cancelled"
            End If
            hdnoucdesc.Value = dtchartissue.Rows(0).Item("OUC_DESC").ToString
            hdndesc.Value = dtchartissue.Rows(0).Item("RRC_DESC").ToString
            hdnedit.Value = "E"
            ' Refreshes the banner labels from the patient master, separately from the txt* fields
            ' filled above from the requisition row.
            PatientDetailsSearch(dtchartissue.Rows(0).Item("PT_NO").ToString)
        End If
    End Sub
    ''' <summary>
    ''' Only the description and the chart-out repeater are reset. The patient ID, the mode and the
    ''' hidden keys stay, so the same patient remains selected after a save.
    ''' </summary>
    Private Sub clear()
        txtDescription.Value = ""
        rptchartOutDetails.DataSource = Nothing
        rptchartOutDetails.DataBind()
    End Sub
    ''' <summary>
    ''' Builds a new-request DTO from the form and the session. It passes hdnedit as the mode to
    ''' SaveChartRequsition, the same BLL method that update and delete use, and returns its
    ''' Boolean. A missing UserCode or HoCode in the session throws on ToString, and btnadvsav's
    ''' Catch handles it.
    ''' </summary>
    Private Function SaveChartRequistion() As Boolean
        Dim _chartissueDto As New MRDChartIssueDto
        Dim _patientbll As New PatientBLL
        Dim _actionLog As New ApplogDto
        Dim _gen As New GenFunction
        Dim MRDChartIssueBLL As New MRDChartIssueBLL
        Dim _chartRequistionBll As New NSChartRequistionBLL
        Dim _chartRequistionDto As New NSChartRequistionDto
        Dim dtreqchart As New DataTable
        Dim MRDSettingsBLL As New MRDSettingsBLL
        Dim dtomrdsettings As New MRDSettingsDto
        ' Settings are read on each call. AutoChartout decides whether the chart-out status is
        ' sent as "Y" or "N".
        dtomrdsettings = MRDSettingsBLL.GetMRDSettngs()
        _chartRequistionDto.PTNO = txtPatientID.Text.Trim
        _chartRequistionDto.CRCDESC = txtDescription.Value
        _chartRequistionDto.CRCCANCEL = ""
        _chartRequistionDto.USCODE = Session("UserCode").ToString
        Dim _rrdDate As DateTime
        ' CRDDATE receives whatever ConvertToDate leaves in _rrdDate, which starts at the default
        ' DateTime value.
        _gen.ConvertToDate(txtDate.Value.Trim, _rrdDate, "d/MM/yyyy hh:mm:ss tt")
        _chartRequistionDto.CRDDATE = _rrdDate
        _chartRequistionDto.CRCREQBY = txtrequest.Value
        If dtomrdsettings.AutoChartout = True Then
            _chartRequistionDto.CRCCHATOUTSTATUS = "Y"
        Else
            _chartRequistionDto.CRCCHATOUTSTATUS = "N"
        End If
        _chartRequistionDto.OUCODE = hdnoucode.Value
        _chartRequistionDto.CRCMHCODE = Session("HoCode").ToString
        ' BtnNew is enabled before the result is known, so it ends up enabled even when the save
        ' fails.
        BtnNew.Disabled = False
        SaveChartRequistion = _chartRequistionBll.SaveChartRequsition(_chartRequistionDto, hdnedit.Value)
    End Function
    ''' <summary>
    ''' Only the description, serial, requester, chart-out status and outlet are set on the DTO. The
    ''' patient, date and cancel flag are not set. hdnedit is forced to "E" so the shared BLL method
    ''' treats the call as an update.
    ''' </summary>
    Private Function UpdateChartIssue() As Boolean
        Dim _chartissueDto As New MRDChartIssueDto
        Dim _chartRequistionBll As New NSChartRequistionBLL
        Dim _chartRequistionDto As New NSChartRequistionDto
        Dim _actionLog As New ApplogDto
        Dim _gen As New GenFunction
        Dim MRDSettingsBLL As New MRDSettingsBLL
        Dim dtomrdsettings As New MRDSettingsDto
        dtomrdsettings = MRDSettingsBLL.GetMRDSettngs()

        _chartRequistionDto.CRCDESC = txtDescription.Value
        _chartRequistionDto.CRSLNO = hdnrrslno.Value
        _chartRequistionDto.CRCREQBY = txtrequest.Value
        If dtomrdsettings.AutoChartout = True Then
            _chartRequistionDto.CRCCHATOUTSTATUS = "Y"
        Else
            _chartRequistionDto.CRCCHATOUTSTATUS = "N"
        End If
        _chartRequistionDto.OUCODE = hdnoucode.Value
        hdnedit.Value = "E"


        UpdateChartIssue = _chartRequistionBll.SaveChartRequsition(_chartRequistionDto, hdnedit.Value)
    End Function
    ''' <summary>
    ''' Sends only the serial, with the mode set to "D". The cancelled and converted checks are done
    ''' by btnadvsav before it calls this method.
    ''' </summary>
    Private Function DeleteChartIssue() As Boolean
        Dim _chartRequistionBll As New NSChartRequistionBLL
        Dim _chartRequistionDto As New NSChartRequistionDto
        Dim _actionLog As New ApplogDto
        Dim _gen As New GenFunction

        _chartRequistionDto.CRSLNO = hdnrrslno.Value
        hdnedit.Value = "D"
        DeleteChartIssue = _chartRequistionBll.SaveChartRequsition(_chartRequistionDto, hdnedit.Value)
    End Function
    ''' <summary>
    ''' Binds the repeater to the BLL rows for the patient. An empty table renders no rows.
    ''' </summary>
    Private Sub LoadChartOutDetails(ByVal Ptno As String)
        Dim dtpat As New DataTable
        Dim _chartRequistionBll As New NSChartRequistionBLL
        Dim _chartRequistionDto As New NSChartRequistionDto
        dtpat = _chartRequistionBll.LoadChartOutDetails(Ptno)
        rptchartOutDetails.DataSource = dtpat
        rptchartOutDetails.DataBind()
    End Sub
    ''' <summary>
    ''' If GetPatientById returns no row, the banner labels keep their previous values and no focus
    ''' or scroll scripts are registered.
    ''' </summary>
    Private Sub PatientDetailsSearch(ByVal Ptno As String)
        Dim PatientBLL As New PatientBLL
        Dim dtPat As New DataTable
        Dim tempaddress As String = ""
        Dim criteria As New Criteria
        Dim doctorDto As New DoctorDto
        Dim doctorbll As New DoctorBLL
        Dim dtocat As New DataTable
        Dim strorgname As String = ""
        Dim _gen As New GenFunction
        Dim strage As String = ""
        dtPat = PatientBLL.GetPatientById(Ptno, "", "", "", "")
        If dtPat.Rows.Count > 0 Then
            lblPatientID.InnerText = Ptno
            If Not IsDBNull(dtPat.Rows(0).Item("PTC_PTNAME")) Then
                ' The name is shown as title, a dot, then the name, so "Mr" and "JOHN" give
                ' "Mr.JOHN". Only the name column is checked for DBNull.
                lblPatname.InnerText = dtPat.Rows(0).Item("PTC_TITLE") & "." & dtPat.Rows(0).Item("PTC_PTNAME")
            End If
            Dim StrAddress As String = ""
            If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD1")) Then
                StrAddress = StrAddress & dtPat.Rows(0).Item("PTC_LOADD1")
            End If
            If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD2")) Then
                If StrAddress <> "" Then StrAddress = StrAddress & ", "
                StrAddress = StrAddress & dtPat.Rows(0).Item("PTC_LOADD2")
            End If
            If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD3")) Then
                If StrAddress <> "" Then StrAddress = StrAddress & ", "
                StrAddress = StrAddress & dtPat.Rows(0).Item("PTC_LOADD3")
            End If
            If StrAddress <> "" Then
                lbladdress.InnerText = StrAddress
            Else
                lbladdress.InnerText = StrAddress
            End If
            ' Val returns 0 for empty or non-numeric text, so such parts are dropped. Each
            ' non-zero part is followed by ten spaces, except the day part. For example, year 5,
            ' month 3, day 0 and sex F give "5Y", ten spaces, "3M", ten spaces, then "/ Female".
            ' When all parts are zero, only the gender is shown.
            If Val(dtPat.Rows(0).Item("ptn_YearAge").ToString) > 0 Then
                strage = strage & dtPat.Rows(0).Item("ptn_YearAge").ToString & "Y" & Space(10)
            End If
            If Val(dtPat.Rows(0).Item("ptn_MonthAge").ToString) > 0 Then
                strage = strage & dtPat.Rows(0).Item("ptn_MonthAge").ToString & "M" & Space(10)
            End If
            If Val(dtPat.Rows(0).Item("ptn_Dayage").ToString) > 0 Then
                strage = strage & dtPat.Rows(0).Item("ptn_Dayage").ToString & "D"
            End If
            If strage <> "" Then
                strage = strage & "/ "
            End If
            strage = strage & (GetGender(dtPat.Rows(0).Item("ptc_Sex").ToString))
            lblage.InnerText = strage
            If Not IsDBNull(dtPat.Rows(0).Item("PTD_DOB")) Then
                ' The date of birth is converted with CDate from its ToString form, so it is
                ' parsed under the current culture before being formatted as dd/MM/yyyy.
                lbldob.InnerText = _gen.GetDateString(CDate(dtPat.Rows(0).Item("PTD_DOB").ToString), "dd/MM/yyyy")
            Else
                lbldob.InnerText = ""
            End If
            RunScript("$('#txtDescription').focus();")
            _gen.RunScript(Me, "scrolltbl();", False)
        End If
    End Sub
    ''' <summary>
    ''' Any code other than M, F or T, including an empty one, yields "Other", the same result as
    ''' "O".
    ''' </summary>
    Private Function GetGender(ByVal GenderCode As String) As String

        Select Case GenderCode
            Case "M"
                Return "Male"
            Case "F"
                Return "Female"
            Case "T"
                Return "Transgender"
            Case "O"
                Return "Other"
            Case Else
                Return "Other"
        End Select

    End Function
    ''' <summary>
    ''' The repeater is cleared first, so the empty-ID and invalid-ID exits leave no chart-out rows.
    ''' The duplicate-warning exits bind the list again.
    ''' </summary>
    Protected Sub BtnShow_ServerClick(sender As Object, e As EventArgs) Handles BtnShow.ServerClick
        Dim doctorDto As New DoctorDto
        Dim _gen As New GenFunction
        Dim strallergy As String = ""
        Dim _chartRequistionBll As New NSChartRequistionBLL
        Dim PatientBLL As New PatientBLL
        Dim dtPat As New DataTable
        Dim strPatId As String = ""
        rptchartOutDetails.DataSource = Nothing
        rptchartOutDetails.DataBind()
        If Me.txtPatientID.Text = "" Then
            _gen.RunScript(Me, "ShowError('Warning','Please enter patient ID.');", False)
            _gen.RunScript(Me, "$('#txtPatientID').focus();", False)
            Exit Sub
        End If
        Dim dtPChk As New DataTable
        ' PatientNumberConvert turns the typed value into a patient number, and an empty result
        ' counts as invalid. The converted number is written back into the textbox, so later
        ' checks and saves use it.
        strPatId = PatientBLL.PatientNumberConvert(Me.txtPatientID.Text.Trim)
        If strPatId <> "" Then
            dtPat = PatientBLL.GetPatientById(strPatId, "", "", "", "")
            If dtPat.Rows.Count > 0 Then
                If Not IsDBNull(dtPat.Rows(0).Item("PT_NO")) Then
                    PatientDetailsSearch(dtPat.Rows(0).Item("PT_NO"))
                End If
            Else
                RunScript("ShowError('Warning','Invalid Patient ID ');")
                _gen.RunScript(Me, "$('#txtPatientID').focus();", False)
                Me.txtPatientID.Text = strPatId
                Me.txtDescription.Value = ""
                Exit Sub
            End If
            Me.txtPatientID.Text = strPatId
            ' In new-request mode only, two checks run against hdnoucode. Rows from
            ' CheckChartRequestEntry mean the chart is available at the outlet named in the first
            ' row. Otherwise, rows from CheckOutlet mean the chart is already requested from that
            ' outlet. Either result stops the flow and shows the patient's chart-out list.
            If hdnedit.Value = "S" And hdnedit.Value <> "E" And hdnedit.Value <> "D" Then
                dtPChk = _chartRequistionBll.CheckChartRequestEntry(Me.txtPatientID.Text.Trim, hdnoucode.Value)
                If dtPChk.Rows.Count > 0 Then
                    RunScript("ShowError('Warning','Chart is available in " & dtPChk.Rows(0).Item("OUC_DESC") & ".');")
                    _gen.RunScript(Me, "$('#txtPatientID').focus();", False)
                    _gen.RunScript(Me, "scrolltbl();", False)
                    LoadChartOutDetails(strPatId)
                    Exit Sub
                Else
                    Dim dtOChk As New DataTable
                    dtOChk = _chartRequistionBll.CheckOutlet(Me.txtPatientID.Text.Trim, hdnoucode.Value)
                    If dtOChk.Rows.Count > 0 Then
                        RunScript("ShowError('Warning','Chart is already requested from  " & dtOChk.Rows(0).Item("OUC_DESC") & ".');")
                        _gen.RunScript(Me, "$('#txtPatientID').focus();", False)
                        _gen.RunScript(Me, "scrolltbl();", False)
                        LoadChartOutDetails(strPatId)
                        Exit Sub
                    End If
                End If
            End If
            ' Once the patient is accepted, the outlet and requester are reset the same way
            ' Page_Load does it. Any requester text typed earlier is overwritten.
            Dim dthooutlet As New DataTable
            If Request("Module") = "WE" Then
                dthooutlet = NSChartRequistionBLL.LoadOutletForEMR()
                If dthooutlet.Rows.Count > 0 Then
                    If Not IsDBNull(dthooutlet.Rows(0).Item("OU_CODE")) Then
                        hdnoucode.Value = dthooutlet.Rows(0).Item("OU_CODE").ToString
                    End If
                    If Not IsDBNull(dthooutlet.Rows(0).Item("OUC_DESC")) Then
                        txtoutlet.Value = dthooutlet.Rows(0).Item("OUC_DESC").ToString
                    End If
                End If
            Else
                dtPat = NSChartRequistionBLL.LoadOutletDesc(Session("OutletCode"))
                hdnoucode.Value = Session("OutletCode")
                If dtPat.Rows.Count > 0 Then
                    txtoutlet.Value = dtPat.Rows(0).Item("OUC_DESC").ToString
                End If
            End If
            txtrequest.Value = Session("UserName").ToString
            RunScript("$('#txtDescription').focus();")
            _gen.RunScript(Me, "scrolltbl();", False)
            LoadChartOutDetails(strPatId)
        Else
            RunScript("ShowError('Warning','Invalid Patient ID ');")
            _gen.RunScript(Me, "$('#txtPatientID').focus();", False)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The key combines the current time to the second with the next Rnd value, so several blocks
    ''' registered in one request get distinct keys. ScriptManager ignores a second block with the
    ''' same type and key.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' A single handler serves new, edit and delete, chosen by hdnedit. An empty patient ID returns
    ''' with only focus scripts. Any exception is logged and reported as "Data cannot be saved",
    ''' whatever the mode.
    ''' </summary>
    Protected Sub btnadvsav_ServerClick(sender As Object, e As EventArgs) Handles btnadvsav.ServerClick
        Try
            Dim NSChartRequistion As New NSChartRequistionBLL
            Dim dtPchk As New DataTable
            Dim dtOutchk As New DataTable
            Dim dtchart As New DataTable
            If txtPatientID.Text = "" Then
                _genFun.RunScript(Me, "$('#txtPatientID').focus();", False)
                _genFun.RunScript(Me, "scrolltbl();", False)
                Exit Sub
            End If
            ' The same duplicate checks as BtnShow run again at save time. A request recorded
            ' after the patient was shown is therefore still caught before SaveChartRequistion
            ' runs.
            If hdnedit.Value = "S" And hdnedit.Value <> "E" And hdnedit.Value <> "D" Then
                dtPchk = NSChartRequistion.CheckChartRequestEntry(txtPatientID.Text.Trim, hdnoucode.Value)
                If dtPchk.Rows.Count > 0 Then
                    RunScript("ShowError('Warning','Chart is available in " & dtPchk.Rows(0).Item("OUC_DESC") & ".');")
                    _genFun.RunScript(Me, "$('#txtPatientID').focus();", False)
                    _genFun.RunScript(Me, "scrolltbl();", False)
                    LoadChartOutDetails(Me.txtPatientID.Text.Trim)
                    Exit Sub
                Else

                    dtOutchk = NSChartRequistion.CheckOutlet(txtPatientID.Text.Trim, hdnoucode.Value)
                    If dtOutchk.Rows.Count > 0 Then
                        RunScript("ShowError('Warning','Chart is already requested from  " & dtOutchk.Rows(0).Item("OUC_DESC") & ".');")
                        _genFun.RunScript(Me, "$('#txtPatientID').focus();", False)
                        _genFun.RunScript(Me, "scrolltbl();", False)
                        LoadChartOutDetails(Me.txtPatientID.Text.Trim)
                        Exit Sub
                    End If
                End If

            End If
            ' After a successful new save, the mode stays "S" and clear keeps the patient. Saving
            ' the same patient again therefore goes through the duplicate checks above.
            If hdnedit.Value = "S" Then
                If SaveChartRequistion() = True Then
                    clear()
                    Dim chrissueDate As DateTime

                    chrissueDate = OPChartIssueBLL.GetChartDate()
                    RunScript("ShowError('Info','Data saved successfully')")
                    _genFun.RunScript(Me, "scrolltbl();", False)
                    If Request("Module") = "WE" Then
                        _genFun.RunScript(Me, "showtitlebar();", False)
                    End If
                Else
                    RunScript("ShowError('Error','Data cannot be saved')")
                    _genFun.RunScript(Me, "scrolltbl();", False)
                End If
            ElseIf hdnedit.Value = "E" Then
                ' hdnrrcancel holds the cancel flag that LoadChart read. A "C" value blocks the
                ' update before UpdateChartIssue is called.
                If hdnrrcancel.Value = "C" Then
                    RunScript("ShowError('Warning','Chart already cancelled cannot edit')")
                    _genFun.RunScript(Me, "scrolltbl();", False)
                Else
                    If UpdateChartIssue() = True Then
                        clear()
                        Dim chrissueDate As DateTime
                        chrissueDate = OPChartIssueBLL.GetChartDate()
                        RunScript("ShowError('Info','Data updated successfully')")
                        _genFun.RunScript(Me, "scrolltbl();", False)
                    Else
                        RunScript("ShowError('Error','Data cannot be updated')")
                        _genFun.RunScript(Me, "scrolltbl();", False)
                    End If
                End If
            ElseIf hdnedit.Value = "D" Then
                If hdnrrcancel.Value = "C" Then
                    RunScript("ShowError('Warning','Chart already cancelled cannot delete')")
                    _genFun.RunScript(Me, "scrolltbl();", False)
                Else
                    ' CheckChartRequest is given the patient ID and the serial in hidslnosearch.
                    ' Any returned row counts as a converted request, and the delete is refused.
                    dtchart = NSChartRequistion.CheckChartRequest(Me.txtPatientID.Text.Trim, hidslnosearch.Value)
                    If dtchart.Rows.Count > 0 Then
                        RunScript("ShowError('Warning','Chart Request Converted Cannot Delete');")
                        _genFun.RunScript(Me, "scrolltbl();", False)
                        Exit Sub
                    End If
                    ' After a delete, Save is disabled and hdnedit stays "D" until BtnNew sets it
                    ' back to "S". The patient ID is kept when the page is locked to a Pt_No and
                    ' cleared otherwise.
                    If DeleteChartIssue() = True Then
                        clear()
                        btSave.Disabled = True
                        Dim chrissueDate As DateTime
                        chrissueDate = OPChartIssueBLL.GetChartDate()
                        RunScript("ShowError('Info','Data Deleted Successfully');")
                        _genFun.RunScript(Me, "scrolltbl();", False)
                        If Request("Pt_No") <> "" Then
                        Else
                            Me.txtPatientID.Text = ""
                        End If
                    Else
                        RunScript("ShowError('Error','Data cannot be Deleted')")
                        _genFun.RunScript(Me, "scrolltbl();", False)
                    End If
                End If
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Data cannot be saved')")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the page to new-request mode and clears the cancelled label and the chart-out
    ''' section. With a Pt_No the patient and banner stay, and only the search image is hidden.
    ''' hdnrrslno and hdnrrcancel are not cleared, but new-request mode does not read them.
    ''' </summary>
    Protected Sub BtnNew_ServerClick(sender As Object, e As EventArgs) Handles BtnNew.ServerClick
        Dim dtOutlet As New DataTable
        clear()
        _genFun.RunScript(Me, "$('#txtPatientID').focus();", False)
        If Request("Pt_No") <> "" Then
            divimgSearch.Visible = False
        Else
            lblPatientID.InnerText = ""
            lblage.InnerText = ""
            lblPatname.InnerText = ""
            lbldob.InnerText = ""
            lbladdress.InnerText = ""
            divimgSearch.Visible = True
            txtPatientID.Enabled = True
            txtPatientID.Text = ""
        End If
        btSave.Disabled = False
        btDelete.Enabled = False
        rrcanc.InnerText = ""
        hdnedit.Value = "S"
        divchartOutDetails.Visible = False
        ' Binding an empty DataTable makes the repeater render no rows.
        rptchartOutDetails.DataSource = dtOutlet
        rptchartOutDetails.DataBind()
        _genFun.RunScript(Me, "scrolltbl();", False)
    End Sub

    ''' <summary>
    ''' This handler runs after Page_Load. Values that LoadChart sets here, such as the disabled
    ''' patient ID and the record's outlet, are the ones that reach this response.
    ''' </summary>
    Protected Sub Btndummy_Click(sender As Object, e As EventArgs) Handles Btndummy.Click
        If hidslnosearch.Value <> "" Then
            LoadChart(hidslnosearch.Value.Trim)
        End If
    End Sub

End Class
