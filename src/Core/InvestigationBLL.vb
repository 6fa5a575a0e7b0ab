Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    Public Class InvestigationBLL
        ' The outside tests billed from FromDate through ToDate whose flag tsc_outside equals
        ' Outside (1 sent outside, 0 in-house). CallFrom picks the filter: "NS" the bills of
        ' nursing station NSCode, "CD" and "EMR" the bills of doctor DoCode, "EMRIP" the bills of
        ' any nursing station (inpatients). A bill line with a group procedure comes as a header
        ' row with no sub code, directly followed by one row per sub-procedure; a single
        ' procedure is one row whose tsc_pdcodesub equals pd_code.
        Public Function GetOutsideProcedure(ByVal DoCode As String, ByVal PtNo As String, ByVal IpNo As String, ByVal BillNo As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal Outside As Integer, ByVal NSCode As String, ByVal CallFrom As String) As DataTable
            Dim filter As String = ""
            Select Case CallFrom
                Case "NS"
                    filter = " AND b.ns_code = @NSCode"
                Case "CD", "EMR"
                    filter = " AND b.do_code = @DoCode"
                Case "EMRIP"
                    filter = " AND b.ns_code IS NOT NULL"
            End Select
            Dim sql As String = "WITH t AS (SELECT t.pd_code, b.pt_no, t.bmc_slno, t.bmc_cnt, t.tsc_pdcodesub, s.pdc_desc AS subpdc_desc, t.tsc_testoutsideremarks, t.ftp_filename, t.catfoldername, t.filename, p.ptc_ptname, date_part('year', age(p.ptc_dob))::int AS ptage, p.ptc_sex, b.bm_no, g.pdc_desc" &
                " FROM outsidetest t JOIN bill b ON b.bmc_slno = t.bmc_slno JOIN patient p ON p.pt_no = b.pt_no JOIN procedure g ON g.pd_code = t.pd_code JOIN procedure s ON s.pd_code = t.tsc_pdcodesub" &
                " WHERE t.tsc_outside = @Outside AND b.bm_date BETWEEN @FromDate AND @ToDate" & filter & ")" &
                " SELECT DISTINCT pd_code, pt_no, bmc_slno, bmc_cnt, NULL AS tsc_pdcodesub, NULL AS subpdc_desc, NULL AS tsc_testoutsideremarks, NULL AS ftp_filename, NULL AS catfoldername, NULL AS filename, ptc_ptname, ptage, ptc_sex, bm_no, pdc_desc, 0 AS rowtype FROM t WHERE tsc_pdcodesub <> pd_code" &
                " UNION ALL SELECT *, 1 FROM t ORDER BY bmc_slno, bmc_cnt, rowtype, tsc_pdcodesub"
            Return GetDataTable(sql, New NpgsqlParameter("Outside", Outside), New NpgsqlParameter("FromDate", FromDate.Date), New NpgsqlParameter("ToDate", ToDate.Date),
                                New NpgsqlParameter("NSCode", If(NSCode, "")), New NpgsqlParameter("DoCode", If(DoCode, "")))
        End Function
    End Class
End Namespace
