Partial Public Class Login

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Protected WithEvents txtUserCode As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtPassword As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents btnLogin As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMessage As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
