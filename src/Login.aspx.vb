Imports System.Web
Imports Cylaza.Mediware.CAS.Core

''' <summary>Sign-in: checks the user against app_user and sets the session values the pages read.</summary>
Partial Class Login
    Inherits System.Web.UI.Page

    Protected Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        ' The user code is trimmed, but the password is compared exactly as typed; both are bound
        ' as parameters.
        Dim dtUser As DataTable = DataAccess.GetDataTable("SELECT us_code, usc_name, ou_code, mh_code FROM app_user WHERE us_code = @p0 AND usc_password = @p1",
                                                         txtUserCode.Text.Trim, txtPassword.Text)
        If dtUser.Rows.Count = 0 Then
            lblMessage.InnerText = "Invalid user or password."
            Exit Sub
        End If
        ' The pages read these four session values; CheckSession tests only UserCode.
        Session("UserCode") = dtUser.Rows(0).Item("us_code")
        Session("UserName") = dtUser.Rows(0).Item("usc_name")
        Session("OutletCode") = dtUser.Rows(0).Item("ou_code")
        Session("HoCode") = dtUser.Rows(0).Item("mh_code")
        Dim returnUrl As String = Request("ReturnUrl")
        ' With no ReturnUrl, Request gives Nothing, which equals "" in VB, so the user lands on
        ' the chart requisition page.
        If returnUrl = "" Then
            returnUrl = "~/NS/NSChartRequistion.aspx"
        End If
        Response.Redirect(returnUrl)
    End Sub
End Class
