Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The jobs of the Chart Requisition page, through the site as it runs (start.sh), and the rules they rest on.</summary>
Public Class ChartRequisitionTests
    Private Const Page As String = "/NS/NSChartRequistion.aspx"
    ''' <summary>
    ''' xUnit creates one instance per test, so each test gets its own Site, cookie jar and session.
    ''' </summary>
    Private ReadOnly site As New Site

    <Fact>
    Public Sub SignInOpensPageWithOutletAndUser()
        ' SignIn as NURSE1 lands on the page, with the outlet and requester taken from the
        ' session; S marks a new requisition.
        site.SignIn()
        Assert.Equal("GENERAL WARD", site.Value("txtoutlet"))
        Assert.Equal("W1", site.Value("hdnoucode"))
        Assert.Equal("Anna Mathew", site.Value("txtrequest"))
        Assert.Equal("S", site.Value("hdnedit"))
    End Sub

    <Fact>
    Public Sub NoSessionSendsToSignIn_WrongPasswordIsRefused()
        ' Without a session the page shows the sign-in form instead.
        site.Open(Page)
        Assert.Contains("btnLogin", site.Html)
        ' A wrong password finds no app_user row, so no session is set and the next open still
        ' shows sign-in.
        site.PostBack("txtUserCode=NURSE1", "txtPassword=wrong", "btnLogin=Sign in")
        Assert.Contains("Invalid user or password.", site.Html)
        site.Open(Page)
        Assert.Contains("btnLogin", site.Html)
    End Sub

    <Fact>
    Public Sub ShowDisplaysPatientAndChartOutList()
        Dim ptno = NewPatient()
        ' A chart already out to ICU gives the chart-out list one row, which is checked below.
        NewRequisition(ptno, "ICU", "Y")
        site.SignIn()
        ' The lower-case ID shows the page upper-cases it; __EVENTTARGET names the control the
        ' postback stands for.
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=" & ptno.ToLowerInvariant())
        Assert.Empty(site.Messages())
        Assert.Equal(ptno, site.Value("txtPatientID"))
        Assert.Equal(ptno, site.Value("lblPatientID"))
        Assert.Equal("Mr.TEST PATIENT", site.Value("lblPatname"))
        Assert.Equal("1 Test Road, Test Town", site.Value("lbladdress"))
        ' Age comes from the stored 46/9/1 year, month and day fields, not from the birth date.
        Assert.Matches("^46Y\s+9M\s+1D/ Male$", site.Value("lblage"))
        Assert.Equal("14/03/1980", site.Value("lbldob"))
        ' \w* skips the list control's naming prefix; _0 is its first row.
        Assert.Equal("Dr Rao", site.Value("\w*lblDoctorName_0"))
        Assert.Equal("INTENSIVE CARE UNIT", site.Value("\w*lbloutlet_0"))
        Assert.Equal("01/12/2026", site.Value("\w*lblchartoutdate_0"))
    End Sub

    <Fact>
    Public Sub ShowAndSaveGuards()
        site.SignIn()
        ' An empty ID stops before any lookup; an unknown one gets the Invalid Patient ID warning.
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=")
        Assert.Contains("Warning: Please enter patient ID.", site.Messages())
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=NOSUCH1")
        Assert.Contains("Warning: Invalid Patient ID ", site.Messages())

        Dim outHere = NewPatient()
        ' Chart out (Y) at the user's own outlet W1, so both Show and Save warn.
        NewRequisition(outHere, "W1", "Y")
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=" & outHere)
        Assert.Contains("Warning: Chart is available in GENERAL WARD.", site.Messages())
        site.PostBack("__EVENTTARGET=btnadvsav")
        Assert.Contains("Warning: Chart is available in GENERAL WARD.", site.Messages())

        Dim pending = NewPatient()
        ' Pending (N) at another outlet; a pending requisition blocks the patient whatever the
        ' outlet.
        NewRequisition(pending, "ICU", "N")
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=" & pending)
        Assert.Contains("Warning: Chart is already requested from  INTENSIVE CARE UNIT.", site.Messages())
        site.PostBack("__EVENTTARGET=btnadvsav")
        Assert.Contains("Warning: Chart is already requested from  INTENSIVE CARE UNIT.", site.Messages())
        ' The count of 2, one row per fixture, shows that neither refused Save inserted a row.
        Assert.Equal("2", Query("SELECT count(*) FROM chart_requisition WHERE pt_no IN ($1, $2)", pending, outHere))
    End Sub

    <Fact>
    Public Sub SaveStoresRequisition()
        Dim ptno = NewPatient()
        site.SignIn()
        site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=" & ptno)
        site.PostBack("__EVENTTARGET=btnadvsav", "txtDate=15/12/2026 10:30:00 AM", "txtDescription=Chart for review")
        Assert.Contains("Info: Data saved successfully", site.Messages())
        ' concat_ws skips NULLs but keeps empty strings, so the trailing | shows rrc_cancel stored
        ' as '' and not NULL.
        Assert.Equal("2026-12-15 10:30|Chart for review|Anna Mathew|W1|NURSE1|HO1|",
                     Query("SELECT concat_ws('|', to_char(rrd_date, 'YYYY-MM-DD HH24:MI'), rrc_desc, rrc_reqby, ou_code, us_code, mh_code, rrc_cancel) FROM chart_requisition WHERE pt_no = $1", ptno))
    End Sub

    <Fact>
    Public Sub SaveTakesChartOutStatusFromAutoChartout()
        site.SignIn()
        Try
            ' Saves once with the setting on and once with it off; Finally restores false for
            ' later tests.
            For Each setting In {True, False}
                Query("UPDATE mrd_settings SET autochartout = $1", setting)
                Dim ptno = NewPatient()
                site.PostBack("__EVENTTARGET=BtnShow", "txtPatientID=" & ptno)
                site.PostBack("__EVENTTARGET=btnadvsav", "txtDate=15/12/2026 10:30:00 AM")
                Assert.Equal(If(setting, "Y", "N"), Query("SELECT rrc_chartoutstatus FROM chart_requisition WHERE pt_no = $1", ptno))
            Next
        Finally
            Query("UPDATE mrd_settings SET autochartout = false")
        End Try
    End Sub

    ''' <summary>Opens requisition slno as the chart search does: the script fills hidslnosearch and presses Btndummy.</summary>
    Private Sub OpenFromChartSearch(ByVal slno As Integer)
        site.Open(Page & "?from=ChartSearch&slno=" & slno)
        ' The empty Btndummy field still counts as a press of that button, because the button's
        ' name is in the form.
        site.PostBack("Btndummy=", "hidslnosearch=" & slno)
    End Sub

    <Fact>
    Public Sub ChartSearchOpensRequisition()
        Dim ptno = NewPatient()
        Dim slno = NewRequisition(ptno, "ICU", "N")
        site.SignIn()
        OpenFromChartSearch(slno)
        Assert.Equal(ptno, site.Value("txtPatientID"))
        ' Opened from the search, the patient ID is disabled, so the requisition's patient can't
        ' be changed.
        Assert.Contains("name=""txtPatientID"" disabled=""disabled""", site.Html)
        Assert.Equal("Mr", site.Value("txtsalut"))
        Assert.Equal("TEST PATIENT", site.Value("txtname"))
        Assert.Equal("1 Test Road", site.Value("txtadd1"))
        Assert.Equal("46", site.Value("txtyear"))
        ' The requisition's outlet (ICU) replaces the signed-in user's W1.
        Assert.Equal("INTENSIVE CARE UNIT", site.Value("txtoutlet"))
        Assert.Equal("ICU", site.Value("hdnoucode"))
        Assert.Equal("Dr Rao", site.Value("txtrequest"))
        Assert.Equal("Ward round", site.Value("txtDescription"))
        Assert.Equal("01/12/2026", site.Value("txtDate"))
        Assert.Equal(slno.ToString(), site.Value("hdnrrslno"))
        Assert.Equal("E", site.Value("hdnedit"))
        Assert.Equal("", site.Value("rrcanc"))
        Assert.Equal("Mr.TEST PATIENT", site.Value("lblPatname"))
    End Sub

    <Fact>
    Public Sub UpdateChangesDescriptionAndRequestByAndKeepsOutlet()
        Dim slno = NewRequisition(NewPatient(), "ICU", "N")
        site.SignIn()
        OpenFromChartSearch(slno)
        ' txtrequest overrides the loaded value; the outlet is posted unchanged, so ou_code stays
        ' ICU.
        site.PostBack("__EVENTTARGET=btnadvsav", "txtDescription=Needed for surgery", "txtrequest=Dr Menon")
        Assert.Contains("Info: Data updated successfully", site.Messages())
        ' The empty segment between Dr Menon and ICU is rrc_cancel, still ''.
        Assert.Equal("Needed for surgery|Dr Menon||ICU", Query("SELECT concat_ws('|', rrc_desc, rrc_reqby, rrc_cancel, ou_code) FROM chart_requisition WHERE rrn_slno = $1", slno))
    End Sub

    <Fact>
    Public Sub DeleteCancelsRequisition()
        Dim slno = NewRequisition(NewPatient(), "ICU", "N")
        site.SignIn()
        OpenFromChartSearch(slno)
        ' Delete is a Save with hdnedit set to D; the row is kept and only marked C.
        site.PostBack("__EVENTTARGET=btnadvsav", "hdnedit=D")
        Assert.Contains("Info: Data Deleted Successfully", site.Messages())
        Assert.Equal("C", Query("SELECT rrc_cancel FROM chart_requisition WHERE rrn_slno = $1", slno))
    End Sub

    <Fact>
    Public Sub CancelledOrConvertedRequisitionIsKept()
        Dim cancelled = NewRequisition(NewPatient(), "ICU", "N", "C")
        site.SignIn()
        OpenFromChartSearch(cancelled)
        Assert.Equal("Cancelled", site.Value("rrcanc"))
        ' A cancelled row is neither edited nor deleted, so the description keeps its fixture
        ' value.
        site.PostBack("__EVENTTARGET=btnadvsav", "txtDescription=Changed")
        Assert.Contains("Warning: Chart already cancelled cannot edit", site.Messages())
        site.PostBack("__EVENTTARGET=btnadvsav", "hdnedit=D")
        Assert.Contains("Warning: Chart already cancelled cannot delete", site.Messages())
        Assert.Equal("Ward round", Query("SELECT rrc_desc FROM chart_requisition WHERE rrn_slno = $1", cancelled))

        Dim converted = NewRequisition(NewPatient(), "ICU", "Y")
        OpenFromChartSearch(converted)
        ' Converted means the chart is out (Y), as CheckChartRequest tests.
        site.PostBack("__EVENTTARGET=btnadvsav", "hdnedit=D")
        Assert.Contains("Warning: Chart Request Converted Cannot Delete", site.Messages())
        Assert.Equal("", Query("SELECT rrc_cancel FROM chart_requisition WHERE rrn_slno = $1", converted))
    End Sub

    <Fact>
    Public Sub NewClearsForm()
        Dim slno = NewRequisition(NewPatient(), "ICU", "N", "C")
        site.SignIn()
        OpenFromChartSearch(slno)
        ' New resets to an empty insert form and enables the patient ID again.
        site.PostBack("__EVENTTARGET=BtnNew")
        Assert.Equal("S", site.Value("hdnedit"))
        Assert.Equal("", site.Value("txtPatientID"))
        Assert.DoesNotContain("name=""txtPatientID"" disabled", site.Html)
        Assert.Equal("", site.Value("txtDescription"))
        Assert.Equal("", site.Value("lblPatname"))
        Assert.Equal("", site.Value("rrcanc"))
    End Sub

    <Fact>
    Public Sub EmrModuleUsesEmrOutlet()
        site.SignIn()
        ' Module=WE swaps in the EMR outlet and shows the title block by script.
        site.Open(Page & "?Module=WE")
        Assert.Equal("EMR OUTPATIENTS", site.Value("txtoutlet"))
        Assert.Equal("EMR", site.Value("hdnoucode"))
        Assert.Contains("$('.TitleDisplay').show();", site.Html)
    End Sub

    <Fact>
    Public Sub OpenForOnePatient()
        Dim ptno = NewPatient()
        site.SignIn()
        ' Pt_No shows one patient with the ID locked; from=Patientsearch instead fills the ID and
        ' fires keydown to run the lookup.
        site.Open(Page & "?Pt_No=" & ptno)
        Assert.Equal("Mr.TEST PATIENT", site.Value("lblPatname"))
        Assert.Contains("name=""txtPatientID"" disabled=""disabled""", site.Html)
        site.Open(Page & "?from=Patientsearch&ptno=" & ptno)
        Assert.Equal(ptno, site.Value("txtPatientID"))
        Assert.Contains("$('#txtPatientID').keydown();", site.Html)
    End Sub

    <Fact>
    Public Sub PageLoadFailureIsLogged()
        Dim dir = New DirectoryInfo(AppContext.BaseDirectory)
        ' Walks up from the test binaries to the folder holding start.sh, where the site's
        ' App_Data log lives.
        Do Until File.Exists(Path.Combine(dir.FullName, "start.sh"))
            dir = dir.Parent
        Loop
        Dim log = Path.Combine(dir.FullName, "src", "_", "App_Data", "ErrorLog.txt")
        ' Only text appended after this length is searched, so older entries can't satisfy the
        ' assertion.
        Dim before = If(File.Exists(log), File.ReadAllText(log).Length, 0)
        ' a user with no outlet: Page_Load cannot take the outlet from the session
        Query("INSERT INTO app_user VALUES ('NOOUTLET', 'No Outlet', 'nooutlet', NULL, 'HO1') ON CONFLICT DO NOTHING")
        ' The NULL ou_code makes Session("OutletCode") DBNull; converting it to String throws in
        ' Page_Load, and AddToLogFile records the error.
        site.SignIn("NOOUTLET", "nooutlet")
        Assert.Contains("Method : Page_Load , Exception: Conversion from type 'DBNull' to type 'String' is not valid.", File.ReadAllText(log).Substring(before))
    End Sub
End Class
