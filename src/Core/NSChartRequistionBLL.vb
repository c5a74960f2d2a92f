Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Chart requisitions. rrc_cancel 'C' = cancelled; rrc_chartoutstatus Y = the chart is out to the requesting outlet, N = pending.</summary>
    Public Class NSChartRequistionBLL
        Public Function LoadOutletDesc(ByVal OutletCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT ouc_desc FROM outlet WHERE ou_code = @p0", OutletCode)
        End Function

        Public Function LoadOutletForEMR() As DataTable
            Return DataAccess.GetDataTable("SELECT ou_code, ouc_desc FROM outlet WHERE ouc_emr = 'Y'")
        End Function

        ''' <summary>Mode S inserts, E updates, D cancels; True when a row was written.</summary>
        Public Function SaveChartRequsition(ByVal dto As NSChartRequistionDto, ByVal mode As String) As Boolean
            Select Case mode
                Case "S"
                    Return DataAccess.ExecuteNonQuery("INSERT INTO chart_requisition (pt_no, ou_code, rrd_date, rrc_desc, rrc_reqby, us_code, mh_code, rrc_cancel, rrc_chartoutstatus) " &
                        "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", dto.PTNO, dto.OUCODE, dto.CRDDATE, dto.CRCDESC, dto.CRCREQBY,
                        dto.USCODE, dto.CRCMHCODE, dto.CRCCANCEL, dto.CRCCHATOUTSTATUS) > 0
                Case "E"
                    Return DataAccess.ExecuteNonQuery("UPDATE chart_requisition SET rrc_desc = @p0, rrc_reqby = @p1, rrc_chartoutstatus = @p2, ou_code = @p3 WHERE rrn_slno = @p4",
                        dto.CRCDESC, dto.CRCREQBY, dto.CRCCHATOUTSTATUS, dto.OUCODE, dto.CRSLNO) > 0
                Case "D"
                    Return DataAccess.ExecuteNonQuery("UPDATE chart_requisition SET rrc_cancel = 'C' WHERE rrn_slno = @p0", dto.CRSLNO) > 0
            End Select
            Return False
        End Function

        ''' <summary>The patient's requisitions whose chart is out, under the chart-out list's names.</summary>
        Public Function LoadChartOutDetails(ByVal Ptno As String) As DataTable
            Return DataAccess.GetDataTable("SELECT r.rrc_reqby AS takenby, o.ouc_desc, to_char(r.rrd_date, 'DD/MM/YYYY') AS chartoutdate " &
                "FROM chart_requisition r JOIN outlet o ON o.ou_code = r.ou_code " &
                "WHERE r.pt_no = @p0 AND r.rrc_cancel <> 'C' AND r.rrc_chartoutstatus = 'Y' ORDER BY r.rrn_slno", Ptno)
        End Function

        ''' <summary>Rows when the patient's chart is already out to this outlet.</summary>
        Public Function CheckChartRequestEntry(ByVal Ptno As String, ByVal OutletCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT o.ouc_desc FROM chart_requisition r JOIN outlet o ON o.ou_code = r.ou_code " &
                "WHERE r.pt_no = @p0 AND r.ou_code = @p1 AND r.rrc_cancel <> 'C' AND r.rrc_chartoutstatus = 'Y'", Ptno, OutletCode)
        End Function

        ''' <summary>Rows when a requisition of the patient is still pending, from any outlet.</summary>
        Public Function CheckOutlet(ByVal Ptno As String, ByVal OutletCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT o.ouc_desc FROM chart_requisition r JOIN outlet o ON o.ou_code = r.ou_code " &
                "WHERE r.pt_no = @p0 AND r.rrc_cancel <> 'C' AND r.rrc_chartoutstatus = 'N'", Ptno)
        End Function

        ''' <summary>Rows when the requisition has been converted: its chart is out.</summary>
        Public Function CheckChartRequest(ByVal Ptno As String, ByVal rrslno As String) As DataTable
            Return DataAccess.GetDataTable("SELECT rrn_slno FROM chart_requisition WHERE pt_no = @p0 AND rrn_slno = @p1 AND rrc_chartoutstatus = 'Y'",
                Ptno, CInt(Val(rrslno)))
        End Function
    End Class
End Namespace
