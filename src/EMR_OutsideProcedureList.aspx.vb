' Builds an HTML table of outside procedures from the last 30 days and writes it straight into the
' response on first load. Page_Load reads the From query value to pick a caller code and either a
' DoCode or NSCODE filter, then passes them to LoadData. LoadData fetches rows from
' InvestigationBLL and labels each row Single, Group or Sub by comparing its grouping key with the
' previous row's. It then emits one visible row per entry and a hidden row for each Sub, linked to
' its entry by a shared id/class string. It finishes by registering a call to Tableload, or to
' ShowError on failure.
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Text
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Reflection
Imports System.Configuration

Public Class EMR_OutsideProcedureList
    Inherits System.Web.UI.Page
#Region "Page Events"

    'Handles the Page_Load Event 
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim objInvestigationBLL As New InvestigationBLL()
            Dim genFn As New GenFunction()
            Dim DoCode As String = "", NSCODE As String = ""
            Dim Callfrom As String = ""
            ' Only the first request builds the table; postbacks render nothing here. An
            ' unrecognised From value leaves Callfrom and both codes empty, and LoadData still
            ' runs with those blanks.
            If Not IsPostBack Then
                If Request("From") = "NSIP" Then
                    NSCODE = Request("NSCODE").ToString().Trim()
                    Callfrom = "NS"
                ElseIf Request("From") = "CD" Then
                    DoCode = Request("DoCode").ToString().Trim()
                    Callfrom = "CD"
                ElseIf Request("From") = "EMROP" Then
                    DoCode = Request("DoCode").ToString().Trim()
                    Callfrom = "EMR"
                ElseIf Request("From") = "EMRIP" Then
                    Callfrom = "EMRIP"
                End If
                LoadData(DoCode, NSCODE, Callfrom)
            End If
        Catch ex As Exception
            ' Errors are only logged, with the method name and raw URL; the page gets no table and
            ' no error script from this path.
            Dim genFn As New GenFunction
            genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

#Region "Page Methods"
    Private Function LoadData(Optional DoCode As String = "", Optional NSCODE As String = "", Optional Callfrom As String = "") As Boolean
        Dim objNSProcedureBLL As New NSProcedureBLL()
        Dim objInvestigationBLL As New InvestigationBLL()
        Dim DtOutsideProcedure As New DataTable()
        Dim genFn As New GenFunction()
        Dim FromDate, ToDate As Date
        Dim StrHTML As New StringBuilder()
        Dim Slno As Integer = 0
        Dim InnerSlno As Integer = 0
        Dim FirstRow As Boolean = True
        Dim FirstSubRow As Boolean = True
        Dim ClassName = ""
        Dim ftpPath As String = ""
        Dim FilePath As String = ""
        Dim ExperssionDisp As String = ""
        Dim GroupKey As String = ""
        Dim AltStyle As String = ""
        Dim objhospSettings As New SettingsBLL
        Dim hseDTO As New HospitalSettingsDto()
        Dim objPatientFileBLL As New PatientFileBLL()
        Dim objPhyFileBLL As New PhyFileBLL()
        Try

            ' The range runs from today minus 30 days to today, passed through dd/MM/yyyy text by
            ' ConvertToDate. If either conversion fails, the query is skipped and the empty
            ' DataTable produces the No Results row.
            If genFn.ConvertToDate(Date.Today().AddDays(-30).ToString("dd/MM/yyyy"), FromDate, "dd/MM/yyyy") = True And genFn.ConvertToDate(Date.Today().ToString("dd/MM/yyyy"), ToDate, "dd/MM/yyyy") = True Then
                DtOutsideProcedure = objInvestigationBLL.GetOutsideProcedure(DoCode, "", "", "", FromDate, ToDate, 1, NSCODE, Callfrom)

            End If

            ' Status holds each row's classification; the loop sets it and reads it back in the
            ' same pass.
            DtOutsideProcedure.Columns.Add("Status")
            StrHTML.AppendLine(" <div id='SummaryDiv' style='margin-top: -8px;width:100%;margin-top: 36px; box-sizing: border-box;' >")
            StrHTML.AppendLine(" <div id='DivAppList022'style='width:100%;box-sizing: border-box;' >")
            StrHTML.AppendLine("<table id='tblstatus' width='100%' style='margin-top: -8px;' border='0' cellspacing='0' cellpadding='4' class='CommonTable dataTable'>")
            StrHTML.AppendLine("    <thead>")

            StrHTML.AppendLine("<tr style='height: 22px;' class='headclass'>")
            StrHTML.AppendLine("<th align='left'>Sl#</th> ")
            StrHTML.AppendLine("<th align='left'>Patient ID</th>")
            StrHTML.AppendLine("<th align='left'>Patient Name</th>")
            StrHTML.AppendLine("<th align='left'>Age/Gender</th>")
            StrHTML.AppendLine("<th align='left'>Bill #</th>")
            StrHTML.AppendLine("<th align='left'>Procedure</th>")
            StrHTML.AppendLine("<th align='left'>Remarks</th>")
            StrHTML.AppendLine("<th align='left'>Files</th>")
            StrHTML.AppendLine("</tr>")
            StrHTML.AppendLine("    </thead>")
            StrHTML.AppendLine("     <tbody>")
            ' The folder setting has three outcomes: a missing key gives "PatientDocs/", an empty
            ' value stays empty, and any other value gets a trailing slash, so "Files" becomes
            ' "Files/".
            ftpPath = ConfigurationManager.AppSettings("PatientFileFolder")
            If IsNothing(ftpPath) Then
                ftpPath = "PatientDocs/"
            ElseIf String.IsNullOrEmpty(ftpPath) Then
                ftpPath = ""
            Else
                ftpPath = ftpPath + "/"
            End If
            If DtOutsideProcedure.Rows.Count > 0 Then
                Slno = 0
                ' Hospital settings are fetched only when there are rows; their WebImagePath
                ' prefixes every attachment URL.
                hseDTO = objhospSettings.GetHospitalSettings()

                For Each dr As DataRow In DtOutsideProcedure.Rows
                    ExperssionDisp = ""

                    ' The key joins pd_Code, pt_no, bmc_slno and bmc_cnt. A row whose key differs
                    ' from the previous row's starts a new numbered entry and increments Slno. A
                    ' row with the same key becomes a Sub row, so rows only fold together when
                    ' they are adjacent in the table.
                    If GroupKey <> dr("pd_Code") & "|" & dr("pt_no") & "|" & dr("bmc_slno").ToString() & "|" & dr("bmc_cnt").ToString() Then
                        Slno = Slno + 1
                        ' A starting row whose pd_Code differs from TSC_PDCODESUB heads a group of
                        ' sub-procedures; matching codes mean a standalone Single row.
                        If dr("pd_Code") <> dr("TSC_PDCODESUB").ToString() Then
                            dr("Status") = "Group"
                            ' Resetting here numbers each group's sub rows (1), (2) and so on,
                            ' independently of other groups.
                            InnerSlno = 0
                            If GroupKey <> "" Then
                                FirstRow = True
                                FirstSubRow = True
                            End If
                        Else
                            dr("Status") = "Single"
                        End If
                    Else
                        dr("Status") = "Sub"
                    End If
                    ' The key is stored after classification, so the next row is compared against
                    ' this one.
                    GroupKey = dr("pd_Code") & "|" & dr("pt_no") & "|" & dr("bmc_slno").ToString() & "|" & dr("bmc_cnt").ToString()

                    If dr("Status") = "Sub" Then


                        InnerSlno = InnerSlno + 1
                        ' The class name is built from the same string as the header row's id below,
                        ' so hidden sub rows can be matched to their group row.
                        StrHTML.AppendLine("<tr style='display:none;" + ExperssionDisp + "' class='tr" & HtmlText(dr("BMC_SLNO") & dr("pd_code") & dr("bmc_cnt")) & "' data-rowsub='Yes'>")
                        ' The five empty cells keep the sub row aligned with the eight header
                        ' columns.
                        StrHTML.AppendLine("<td></td>")
                        StrHTML.AppendLine("<td></td>")
                        StrHTML.AppendLine("<td></td>")
                        StrHTML.AppendLine("<td></td>")
                        StrHTML.AppendLine("<td></td>")
                        StrHTML.AppendLine("<td>(" & InnerSlno & ") &nbsp;&nbsp;" & HtmlText(dr("SUBPDC_DESC")) & "</td>")
                        StrHTML.AppendLine("<td>" & HtmlText(dr("TSC_TESTOUTSIDEREMARKS")) & "</td>")

                        ' A file cell is written only when FTP_FILENAME is not null; otherwise an
                        ' empty cell keeps the column count.
                        If (Not IsDBNull(dr("FTP_FILENAME"))) Then

                            FilePath = ftpPath & dr("pt_no") & "/" & dr("CatFolderName")

                            ExperssionDisp = dr("pt_no") & "/" & dr("CatFolderName")

                            ' data-url is the full web address and data-file the relative path.
                            ' For example, with ftpPath "PatientDocs/", pt_no "P1", CatFolderName
                            ' "C" and FTP_FILENAME "a.pdf", data-url is WebImagePath +
                            ' "/PatientDocs/P1/C/a.pdf" and data-file is "P1/C/a.pdf". FILENAME is
                            ' only the visible label.
                            StrHTML.AppendLine("<td><div id='divUrl' title='Click here to view the result' style='cursor:pointer; text-decoration: underline;font-weight:bold;' data-url='" + HtmlText(hseDTO.WebImagePath + "/" + FilePath + "/" & dr("FTP_FILENAME")) + "' data-file='" & HtmlText(ExperssionDisp & "/" & dr("FTP_FILENAME")) & "' class='ftpfile '><img src='../img/Attach.png' alt='' />" & HtmlText(dr("FILENAME")) & "</div></td>")
                        Else
                            StrHTML.AppendLine("<td></td>")

                        End If


                        StrHTML.AppendLine("</tr>")


                    Else

                        ' This id is built from the same BMC_SLNO, pd_code and bmc_cnt string as
                        ' the sub rows' class, which pairs a group row with its hidden sub rows.
                        StrHTML.AppendLine("<tr  id='tr" & HtmlText(dr("BMC_SLNO") & dr("pd_code") & dr("bmc_cnt")) & "' style='" & ExperssionDisp & "[<STY>]'>")
                        StrHTML.AppendLine("<td>" & Slno & "</td> ")
                        StrHTML.AppendLine("<td><label>" & HtmlText(dr("pt_no")) & "</label></td>")
                        StrHTML.AppendLine("<td><label>" & HtmlText(dr("ptc_ptname")) & "</label></td>")

                        ' GetGender returns fixed words, so its output is appended without
                        ' encoding.
                        StrHTML.AppendLine("<td><label>" & HtmlText(dr("PtAge")) & "/" & GetGender(dr("PTC_SEX").ToString()) & "</label></td>")
                        StrHTML.AppendLine("<td><label>" & HtmlText(dr("BM_NO")) & "</label></td>")

                        ' Group header rows get a bold procedure cell with a pointer cursor,
                        ' marking them as the rows that own hidden sub rows.
                        If dr("pd_Code") <> dr("TSC_PDCODESUB").ToString() Then
                            StrHTML.AppendLine("<td style='font-weight:bold;cursor:pointer;'><label style='cursor:pointer;'>" & HtmlText(dr("pdc_desc")) & "</label></td>")
                        Else
                            StrHTML.AppendLine("<td><label>" & HtmlText(dr("pdc_desc")) & "</label></td>")
                        End If


                        StrHTML.AppendLine("<td>" & HtmlText(dr("TSC_TESTOUTSIDEREMARKS")) & "</td>")
                        If (Not IsDBNull(dr("FTP_FILENAME"))) Then

                            FilePath = ftpPath & dr("pt_no") & "/" & dr("CatFolderName")

                            ExperssionDisp = dr("pt_no") & "/" & dr("CatFolderName")

                            StrHTML.AppendLine("<td><div id='divUrl' title='Click here to view the result' style='cursor:pointer; text-decoration: underline;font-weight:bold;' data-url='" + HtmlText(hseDTO.WebImagePath + "/" + FilePath + "/" & dr("FTP_FILENAME")) + "' data-file='" & HtmlText(ExperssionDisp & "/" & dr("FTP_FILENAME")) & "' class='ftpfile '><img src='../img/Attach.png' alt='' />" & HtmlText(dr("FILENAME")) & "</div></td>")
                        Else
                            StrHTML.AppendLine("<td></td>")

                        End If
                        StrHTML.AppendLine("</tr>")
                    End If
                Next

            Else
                StrHTML.AppendLine("<tr>")
                StrHTML.AppendLine("<td colspan='10' style='text-align:center;'>No Results Found..</td>")
                StrHTML.AppendLine("</tr>")
            End If
            StrHTML.AppendLine("</tbody>")
            StrHTML.AppendLine("</table>")

            StrHTML.AppendLine("     </div>")
            StrHTML.AppendLine("     </div>")
            ' Response.Write during Load sends this markup ahead of the page's rendered content
            ' rather than into a control.
            Response.Write(StrHTML.ToString)
            ' Tableload is registered only after the table markup has been written.
            RunScript("Tableload();")
            Return True
        Catch ex As Exception
            genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Any HTML already built is discarded; only the error script is registered.
            RunScript("ShowError('Error','Failed to Load Outside Test List');")
            Return False
        Finally

        End Try
    End Function


    ''' <summary>
    ''' With addScriptTag left at False, the script is registered as is; True wraps it in a jQuery
    ''' document-ready handler. The key adds Rnd to a per-second timestamp so that several
    ''' registrations in one request get distinct keys.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If (addScriptTag = True) Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)

    End Sub

    ''' <summary>
    ''' Any code other than M, F or T, including an empty string, maps to "Other".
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
    ''' Convert.ToString turns Nothing and DBNull into an empty string before encoding, so null
    ''' database fields render as blank text.
    ''' </summary>
    Private Function HtmlText(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function


#End Region


End Class
