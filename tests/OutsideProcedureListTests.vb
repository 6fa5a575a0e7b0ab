Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Each test inserts rows under fresh random codes and checks the HTML the running site serves, so
''' tests never depend on each other's data.
''' </summary>
Public Class OutsideProcedureListTests

    ' Bills an outside test for doCode/nsCode today and 30 days ago, which the page at query must
    ' list, and ones it must not: for otherDo/otherNs, 31 days ago, tomorrow, and an in-house one.
    Private Sub CheckFilter(ByVal query As String, ByVal doCode As String, ByVal nsCode As String, ByVal otherDo As String, ByVal otherNs As String)
        Dim listed() As String = {NewCode(), NewCode()}
        Dim hidden() As String = {NewCode(), NewCode(), NewCode(), NewCode()}
        ' Each bill reuses its patient code as procedure and sub code, so "Proc "+code appears in
        ' the page exactly when that bill's test is listed.
        AddTest(AddBill(listed(0), doCode, nsCode), 1, listed(0), listed(0))
        AddTest(AddBill(listed(1), doCode, nsCode, 30), 1, listed(1), listed(1))
        AddTest(AddBill(hidden(0), otherDo, otherNs), 1, hidden(0), hidden(0))
        AddTest(AddBill(hidden(1), doCode, nsCode, 31), 1, hidden(1), hidden(1))
        ' A daysAgo of -1 gives current_date + 1, a bill dated tomorrow.
        AddTest(AddBill(hidden(2), doCode, nsCode, -1), 1, hidden(2), hidden(2))
        ' outside:=0 stores the test as in-house; it matches the doctor and station filter but
        ' must still be hidden.
        AddTest(AddBill(hidden(3), doCode, nsCode), 1, hidden(3), hidden(3), outside:=0)
        Dim page As String = OpenPage(query)
        For Each code In listed
            Assert.Contains("Proc " & code, page)
        Next
        For Each code In hidden
            Assert.DoesNotContain("Proc " & code, page)
        Next
    End Sub

    <Fact>
    Public Sub DoctorListShowsOnlyThatDoctorsOutsideTests()
        Dim doCode As String = NewCode()
        ' nsCode is Nothing, so both bills get a NULL ns_code and only the doctor code separates
        ' listed from hidden.
        CheckFilter("From=CD&DoCode=" & doCode, doCode, Nothing, NewCode(), Nothing)
    End Sub

    <Fact>
    Public Sub EmrOutpatientListShowsOnlyThatDoctorsOutsideTests()
        Dim doCode As String = NewCode()
        CheckFilter("From=EMROP&DoCode=" & doCode, doCode, Nothing, NewCode(), Nothing)
    End Sub

    <Fact>
    Public Sub NursingStationListShowsOnlyThatStationsOutsideTests()
        Dim nsCode As String = NewCode()
        ' Both doctor codes are Nothing, so only the station code separates listed from hidden
        ' bills.
        CheckFilter("From=NSIP&NSCODE=" & nsCode, Nothing, nsCode, Nothing, NewCode())
    End Sub

    <Fact>
    Public Sub InpatientListShowsInpatientOutsideTestsOnly()
        ' Listed bills carry a station code and the other one has a NULL ns_code. The page must
        ' list bills of any station and drop those without one, whatever their doctor.
        CheckFilter("From=EMRIP", NewCode(), NewCode(), NewCode(), Nothing)
    End Sub

    <Fact>
    Public Sub GroupsSinglesAndSerialNumbers()
        Dim doCode As String = NewCode()
        Dim pt1 As String = NewCode(), pt2 As String = NewCode()
        Dim slno1 As Integer = AddBill(pt1, doCode, Nothing)
        ' S2 is inserted before S1, so the expected S1-then-S2 order in the page comes from the
        ' sort by sub code, not from insertion order.
        AddTest(slno1, 1, "G" & pt1, "S2" & pt1)
        AddTest(slno1, 1, "G" & pt1, "S1" & pt1)
        AddTest(slno1, 2, "P" & pt1, "P" & pt1)
        ' sex Nothing stores a NULL sex, which the page must show as "Other".
        Dim slno2 As Integer = AddBill(pt2, doCode, Nothing, sex:=Nothing)
        AddTest(slno2, 1, "G" & pt2, "S" & pt2)
        Dim page As String = OpenPage("From=CD&DoCode=" & doCode)
        ' The row key is slno, group code, then cnt; for slno 7 and pt1 "abc" it is "7Gabc1".
        Dim key1 As String = slno1 & "G" & pt1 & "1"
        Dim expected() As String = {
            "<tr  id='tr" & key1 & "'", "<td>1</td>", "<td><label>40/Male</label></td>", "<td style='font-weight:bold;cursor:pointer;'><label style='cursor:pointer;'>Proc G" & pt1 & "</label></td>",
            "<tr style='display:none;' class='tr" & key1 & "' data-rowsub='Yes'>", "<td>(1) &nbsp;&nbsp;Proc S1" & pt1 & "</td>", "<td>Remarks S1" & pt1 & "</td>",
            "<tr style='display:none;' class='tr" & key1 & "' data-rowsub='Yes'>", "<td>(2) &nbsp;&nbsp;Proc S2" & pt1 & "</td>",
            "<tr  id='tr" & slno1 & "P" & pt1 & "2'", "<td>2</td>", "<td><label>Proc P" & pt1 & "</label></td>", "<td>Remarks P" & pt1 & "</td>", "</tr>",
            "<tr  id='tr" & slno2 & "G" & pt2 & "1'", "<td>3</td>", "<td><label>" & pt2 & "</label></td>", "<td><label>Patient " & pt2 & "</label></td>",
            "<td><label>40/Other</label></td>", "<td><label>B" & pt2 & "</label></td>", "<td>(1) &nbsp;&nbsp;Proc S" & pt2 & "</td>", "</tbody>"}
        ' Each search starts where the last part was found, so the parts must occur in this order;
        ' serials 1, 2, 3 run across both bills.
        Dim at As Integer = 0
        For Each part In expected
            at = page.IndexOf(part, at, StringComparison.Ordinal)
            Assert.True(at >= 0, "missing in order: " & part)
        Next
        ' Only the three sub rows (S1, S2 and pt2's S) carry data-rowsub; Split yields one more
        ' piece than matches.
        Assert.Equal(3, page.Split({"data-rowsub="}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub FileLinkOpensTheResultFromPatientDocs()
        Dim ptNo As String = NewCode()
        ' ptNo serves as patient, station and procedure code.
        AddTest(AddBill(ptNo, NewCode(), ptNo), 1, ptNo, ptNo, file:="result.pdf")
        Dim folder As String = Path.Combine(SiteRoot, "PatientDocs", ptNo, "Lab")
        Directory.CreateDirectory(folder)
        ' The file's content is ptNo, so the download below proves the link reaches this very
        ' file.
        File.WriteAllText(Path.Combine(folder, "result.pdf"), ptNo)
        Dim page As String = OpenPage("From=NSIP&NSCODE=" & ptNo)
        Dim url As String = BaseUrl & "/PatientDocs/" & ptNo & "/Lab/result.pdf"
        Assert.Contains("data-url='" & url & "' data-file='" & ptNo & "/Lab/result.pdf' class='ftpfile '><img src='../img/Attach.png' alt='' />Shown result.pdf</div>", page)
        Using client As New WebClient()
            Assert.Equal(ptNo, client.DownloadString(url))
        End Using
    End Sub

    <Fact>
    Public Sub NoRowsShowsNoResultsFound()
        ' A fresh doctor code has no bills, so the table holds only the ten-column empty message.
        Assert.Contains("<td colspan='10' style='text-align:center;'>No Results Found..</td>", OpenPage("From=CD&DoCode=" & NewCode()))
    End Sub

    <Fact>
    Public Sub NursingStationListWithoutCodeWritesNoListAndLogsTheError()
        ' The random Tag makes the query unique, so exactly one log line can end with this path.
        Dim query As String = "From=NSIP&Tag=" & NewCode()
        Dim page As String = OpenPage(query)
        Assert.DoesNotContain("<div id='SummaryDiv'", page)
        Assert.DoesNotContain("Tableload();", page)
        ' Single throws if no line, or more than one, ends with this request path.
        Dim logLine As String = File.ReadAllLines(Path.Combine(SiteRoot, "App_Data", "ErrorLog.txt")).Single(Function(l) l.EndsWith("Exception Path : /EMR/OutsideProcedureList.aspx?" & query))
        Assert.Contains(" Method : Page_Load , Exception: ", logLine)
    End Sub

    <Fact>
    Public Sub EveryLinkedFileAnswersAndTheScriptsAreDefined()
        Dim ptNo As String = NewCode()
        AddTest(AddBill(ptNo, NewCode(), ptNo), 1, ptNo, ptNo, file:="result.pdf")
        Dim pageUrl As New Uri(BaseUrl & "/EMR/OutsideProcedureList.aspx?From=NSIP&NSCODE=" & ptNo)
        ' Uri.Query keeps its leading "?", which is trimmed because OpenPage adds its own.
        Dim page As String = OpenPage(pageUrl.Query.TrimStart("?"c))
        Assert.Contains("function Tableload()", page)
        Assert.Contains("function ShowError(title, message)", page)
        ' Collects the href or src of every link, script and img tag, HTML-decoded and
        ' deduplicated.
        Dim links = Regex.Matches(page, "<(?:link|script|img) [^>]*?(?:href|src)=[""']([^""']+)").Cast(Of Match)().Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).Distinct().ToList()
        Assert.Contains("../img/Attach.png", links)
        Using client As New WebClient()
            ' Each link is resolved against the page URL, so "../img" points beside /EMR/; the
            ' Where keeps only links whose download throws, and there must be none.
            Assert.Empty(links.Where(Function(link) Record.Exception(Sub() client.DownloadData(New Uri(pageUrl, link))) IsNot Nothing))
        End Using
    End Sub
End Class
