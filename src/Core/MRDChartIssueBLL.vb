Namespace Cylaza.Mediware.CAS.Core
    Public Class MRDChartIssueBLL
        ''' <summary>The requisition with its patient and outlet.</summary>
        Public Function ChartIssueDetails(ByVal rrslno As String) As DataTable
            ' Val reads only the leading number of rrslno, so "12abc" gives 12 and text with no
            ' number gives 0. The patient's title comes back as sac_alias.
            Return DataAccess.GetDataTable("SELECT r.rrn_slno, r.pt_no, r.ou_code, r.rrd_date, r.rrc_desc, r.rrc_reqby, r.rrc_cancel, o.ouc_desc, " &
                "p.ptc_title AS sac_alias, p.ptc_ptname, p.ptc_loadd1, p.ptc_loadd2, p.ptc_loadd3, p.ptc_loadd4, p.ptn_yearage, p.ptn_monthage, p.ptn_dayage, p.ptc_mobile, p.ptc_lopin " &
                "FROM chart_requisition r JOIN patient p ON p.pt_no = r.pt_no JOIN outlet o ON o.ou_code = r.ou_code WHERE r.rrn_slno = @p0", CInt(Val(rrslno)))
        End Function

        Public Function GetChartDate() As DateTime
            ' Takes the database server's local time rather than the web server's clock, and
            ' converts the single row's value to DateTime on return.
            Return DataAccess.GetDataTable("SELECT LOCALTIMESTAMP").Rows(0).Item(0)
        End Function
    End Class
End Namespace
