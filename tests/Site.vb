Imports System.IO
Imports System.Net
Imports System.Xml.Linq
Imports Npgsql

' The served site and its database, as the tests reach them.
Friend Module Site
    Public Const BaseUrl As String = "http://127.0.0.1:8085"
    Public ReadOnly SiteRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src"))
    Private ReadOnly ConnectionString As String = XDocument.Load(Path.Combine(SiteRoot, "web.config")).Descendants("add").First().Attribute("connectionString").Value

    Public Function NewCode() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    Public Function OpenPage(ByVal query As String) As String
        Using client As New WebClient()
            Return client.DownloadString(BaseUrl & "/EMR/OutsideProcedureList.aspx?" & query)
        End Using
    End Function

    Private Function Execute(ByVal sql As String, ParamArray values() As Object) As Object
        Using con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Using cmd As New NpgsqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ' Adds patient ptNo (of sex code sex, born 40 years ago) and a bill "B"+ptNo for it, billed
    ' daysAgo days ago; returns the bill's bmc_slno.
    Public Function AddBill(ByVal ptNo As String, ByVal doCode As String, ByVal nsCode As String, Optional ByVal daysAgo As Integer = 0, Optional ByVal sex As String = "M") As Integer
        Return CInt(Execute("WITH p AS (INSERT INTO patient VALUES (@p0, 'Patient ' || @p0, @p4, current_date - interval '40 years') RETURNING pt_no) " &
            "INSERT INTO bill (bm_no, bm_date, pt_no, do_code, ns_code) SELECT 'B' || @p0, current_date - @p3, pt_no, @p1, @p2 FROM p RETURNING bmc_slno", ptNo, doCode, nsCode, daysAgo, sex))
    End Function

    ' Adds a test of bill line (slno, cnt) for procedure pdCode, sub-procedure subCode (pdCode
    ' itself for a single one); procedure X is named "Proc X". file is the stored name of its
    ' result file in category folder Lab, shown as "Shown "+file.
    Public Sub AddTest(ByVal slno As Integer, ByVal cnt As Integer, ByVal pdCode As String, ByVal subCode As String, Optional ByVal outside As Integer = 1, Optional ByVal file As String = Nothing)
        Execute("INSERT INTO procedure VALUES (@p2, 'Proc ' || @p2), (@p3, 'Proc ' || @p3) ON CONFLICT DO NOTHING; " &
            "INSERT INTO outsidetest VALUES (@p0, @p1, @p2, @p3, @p4, 'Remarks ' || @p3, @p5, 'Shown ' || @p5, CASE WHEN @p5 IS NOT NULL THEN 'Lab' END)", slno, cnt, pdCode, subCode, CShort(outside), file)
    End Sub
End Module
