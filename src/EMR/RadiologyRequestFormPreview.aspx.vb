Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web
Imports System.Web.UI
Imports System
Imports System.Data
Imports System.Web.Profile
Imports System.IO
Imports System.Text


''' <summary>
''' Builds a printable radiology request form. It reads the patient, visit, request and doctor from
''' the query string (Pt_No, VisitNo, ReqSlno, DoCode) and the hospital from Session("HoCode"). It
''' writes each section as an HTML table into its own server-side div.
''' </summary>
Public Class EMR_RadiologyRequestFormPreview
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Used only by the Catch in FillPreview to write the exception to the error log.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' Each section is built in its own StringBuilder and assigned to its div only when complete.
    ''' If a lookup throws, the sections assigned before it keep their HTML, and that section and
    ''' every later one stay empty.
    ''' </summary>
    Private Sub FillPreview()
        Try
            Dim strDOB As String

            Dim objRadiologyRequestBll As New RadiologyRequestFormBLL
            Dim objPatientBll As New PatientBLL
            Dim dtPatientInfo As New DataTable
            Dim objCriteria As New Criteria

            ' An empty join string makes this the first condition "PtNo = @p0". A missing Pt_No
            ' goes in as DBNull, and "= NULL" matches no row in SQL, so the table comes back
            ' empty.
            objCriteria.Add("PtNo", "=", Request("Pt_No"), "")
            dtPatientInfo = objPatientBll.RetrieveAsDt(objCriteria, "", "")
            '  Personal Information

            Dim sbPtInfo As New System.Text.StringBuilder
            sbPtInfo.AppendLine("<table style='width:100%'>")
            sbPtInfo.AppendLine("<tr>")
            sbPtInfo.AppendLine("<td style='width:40%'>Patient's Name</td>")
            sbPtInfo.AppendLine("<td style='width:2px'>:</td>")
            ' With no matching patient, Rows(0) throws IndexOutOfRangeException before divPtInfo
            ' is set. Salutation and full name are joined with ". ".
            sbPtInfo.AppendLine("<td style='text-align:left'>" & dtPatientInfo.Rows(0)("Salutation") & ". " & dtPatientInfo.Rows(0)("PtFullName") & " </td>")
            sbPtInfo.AppendLine("</tr>")
            sbPtInfo.AppendLine("<tr>")
            sbPtInfo.AppendLine("<td>Patient No</td>")
            sbPtInfo.AppendLine("<td style='width:2px'>:</td>")
            ' The number shown is the one from the query string, HTML-encoded, not the one read
            ' from the table.
            sbPtInfo.AppendLine("<td style='text-align:left'>" & HttpUtility.HtmlEncode(Request("Pt_No")) & " </td>")
            sbPtInfo.AppendLine("</tr>")

            sbPtInfo.AppendLine("<tr>")
            sbPtInfo.AppendLine("<td>Sex</td>")
            sbPtInfo.AppendLine("<td style='width:2px'>:</td>")
            Dim strGender As String
            ' The codes M, F and T have their own labels. O and every other value, including ones
            ' not listed, print "Other".
            Select Case dtPatientInfo.Rows(0)("PtGender")
                Case "M"
                    strGender = "Male"
                Case "F"
                    strGender = "Female"
                Case "T"
                    strGender = "Transgender"
                Case "O"
                    strGender = "Other"
                Case Else
                    strGender = "Other"
            End Select

            sbPtInfo.AppendLine("<td style='text-align:left'>" & strGender & " </td>")
            sbPtInfo.AppendLine("</tr>")
            ' The date of birth comes from a separate query that the database formats as
            ' DD/MM/YYYY. It is empty when there is no patient row or no recorded date, and then
            ' the whole row is left out.
            strDOB = objRadiologyRequestBll.GetPatientDOB(Request("Pt_No"))
            If Not String.IsNullOrEmpty(strDOB) Then
                sbPtInfo.AppendLine("<tr>")
                sbPtInfo.AppendLine("<td>Date Of Birth</td>")
                sbPtInfo.AppendLine("<td style='width:2px'>:</td>")
                sbPtInfo.AppendLine("<td style='text-align:left'>" & strDOB & " </td>")
                sbPtInfo.AppendLine("</tr>")
            End If
            sbPtInfo.AppendLine("</table>")
            divPtInfo.InnerHtml = sbPtInfo.ToString()

            Dim dtRadiologyRequestFormPatientMasterInfo As New DataTable
            Dim dtRadiologyRequestDetailFormPatientMasterInfo As New DataTable
            ' The LEFT JOIN returns one row per diagnosis, repeating the request columns on each.
            ' A request with no diagnoses still gives one row, with OtherDiag null.
            dtRadiologyRequestFormPatientMasterInfo = objRadiologyRequestBll.GetSavedPatientRadiologyRequest(Request("Pt_No"), Request("VisitNo"), Request("ReqSlno"))
            ' Uses the same three keys as the request query. The rows come in SlNo order and feed
            ' the Remarks list, the consent list and the Examination list.
            dtRadiologyRequestDetailFormPatientMasterInfo = objRadiologyRequestBll.GetSavedRadiologyTestsForPatient(Request("Pt_No"), Request("VisitNo"), Request("ReqSlno"))
            '         ** - Appointment Date - **

            Dim sbActDate As New System.Text.StringBuilder
            sbActDate.AppendLine("<table style='width:100%'>")
            sbActDate.AppendLine("<tr>")
            sbActDate.AppendLine("<td><b>Appointment Date</b></td>")
            sbActDate.AppendLine("<td></td>")
            sbActDate.AppendLine("</tr>")
            sbActDate.AppendLine("<tr>")
            sbActDate.AppendLine("<td></td>")
            ' Appdate is already text from to_char, and it is read from the first row because
            ' every joined row repeats it. With no saved request this Rows(0) throws, so this
            ' section and all later ones stay empty.
            sbActDate.AppendLine("<td>" & dtRadiologyRequestFormPatientMasterInfo.Rows(0)("Appdate") & " </td>")
            sbActDate.AppendLine("</tr>")
            sbActDate.AppendLine("</table>")
            divAdmitDate.InnerHtml = sbActDate.ToString()

            '              Clinical Indication

            Dim sbClinicalIndication As New System.Text.StringBuilder
            sbClinicalIndication.AppendLine("<table style='width:100%'>")
            sbClinicalIndication.AppendLine("<tr>")
            sbClinicalIndication.AppendLine("<td><b>Clinical Indication</b></td>")
            sbClinicalIndication.AppendLine("<td></td>")
            sbClinicalIndication.AppendLine("</tr>")
            ' The LocalExam row is written only when the value is not null.
            If Not IsDBNull(dtRadiologyRequestFormPatientMasterInfo.Rows(0)("LocalExam")) Then
                sbClinicalIndication.AppendLine("<tr>")
                sbClinicalIndication.AppendLine("<td colspan='2' style='padding-left:20px'>" & HttpUtility.HtmlEncode(dtRadiologyRequestFormPatientMasterInfo.Rows(0)("LocalExam")) & " </td>")
                sbClinicalIndication.AppendLine("</tr>")
            End If
            ' The Procedure Remarks heading and list appear only when the request has at least one
            ' test.
            If dtRadiologyRequestDetailFormPatientMasterInfo.Rows.Count > 0 Then
                sbClinicalIndication.AppendLine("<tr>")
                sbClinicalIndication.AppendLine("<td colspan='2' style='padding-left:20px;font-weight: bold;text-decoration: underline;'>Procedure Remarks</td>")
                sbClinicalIndication.AppendLine("</tr>")
                Dim irow As Integer
                irow = 1
                For Each drcRow As DataRow In dtRadiologyRequestDetailFormPatientMasterInfo.Rows
                    sbClinicalIndication.AppendLine("<tr>")
                    ' The number counts the tests in SlNo order. Two tests give "1. …" and "2. …".
                    sbClinicalIndication.AppendLine("<td colspan='2' style='padding-left:20px'>" & irow & ". " & HttpUtility.HtmlEncode(drcRow("Remarks")) & "</td>")
                    sbClinicalIndication.AppendLine("</tr>")
                    irow = irow + 1
                Next

            End If
            If dtRadiologyRequestFormPatientMasterInfo.Rows.Count > 0 Then
                sbClinicalIndication.AppendLine("<tr>")
                sbClinicalIndication.AppendLine("<td colspan='2' style='padding-left:20px;font-weight: bold;text-decoration: underline;'>Diagnosis</td>")
                sbClinicalIndication.AppendLine("</tr>")
                For Each drcRow As DataRow In dtRadiologyRequestFormPatientMasterInfo.Rows
                    sbClinicalIndication.AppendLine("<tr>")
                    ' Writes one line per joined row, so it lists the diagnoses in SlNo order.
                    sbClinicalIndication.AppendLine("<td colspan='2' style='padding-left:20px'>" & HttpUtility.HtmlEncode(drcRow("OtherDiag")) & "</td>")
                    sbClinicalIndication.AppendLine("</tr>")

                Next

            End If

            sbClinicalIndication.AppendLine("</table>")
            divClinicalIndication.InnerHtml = sbClinicalIndication.ToString()

            '          patient concent
            Dim sbPateintConcent As New System.Text.StringBuilder
            sbPateintConcent.AppendLine("<table style='width:100%'>")
            sbPateintConcent.AppendLine("<tr>")
            sbPateintConcent.AppendLine("<td style='width:50%'><b>Patient Consent</b></td>")
            sbPateintConcent.AppendLine("<td></td>")
            sbPateintConcent.AppendLine("</tr>")

            sbPateintConcent.AppendLine("<tr>")
            sbPateintConcent.AppendLine("<td colspan='2' style='padding-left:20px'>If you know you are or think you may be pregnant,Please inform the Doctor or Radiographer!</td>")
            sbPateintConcent.AppendLine("</tr>")

            sbPateintConcent.AppendLine("<tr>")
            sbPateintConcent.AppendLine("<td colspan='2' style='padding-left:20px;  padding-bottom: 5px;'> I hereby consent to having a Diagnostic Xray Examination: </td>")
            sbPateintConcent.AppendLine("</tr>")

            ' Lists the same tests in the same order as the Examination section below.
            For Each drcRow As DataRow In dtRadiologyRequestDetailFormPatientMasterInfo.Rows
                sbPateintConcent.AppendLine("<tr>")
                sbPateintConcent.AppendLine("<td colspan='2' style='padding-left:20px'> " & drcRow("ProDesc") & "</td>")
                sbPateintConcent.AppendLine("</tr>")

            Next
            sbPateintConcent.AppendLine("<tr>")
            sbPateintConcent.AppendLine("<td colspan='2' style='padding-left:20px;text-align:left;padding-top: 15px;'> Patient Signature :</td>")
            sbPateintConcent.AppendLine("</tr>")
            sbPateintConcent.AppendLine("<tr>")
            sbPateintConcent.AppendLine("<td colspan='2' style='padding-left:20px;text-align:left;padding-top: 10px;'> Parent/Guardian :</td>")
            sbPateintConcent.AppendLine("</tr>")
            sbPateintConcent.AppendLine("</table>")
            divPateintConcent.InnerHtml = sbPateintConcent.ToString()

            '          Examination


            Dim sbExamination As New System.Text.StringBuilder
            sbExamination.AppendLine("<table style='width:100%'>")
            sbExamination.AppendLine("<tr>")
            sbExamination.AppendLine("<td style='width:50%'><b>Examination</b></td>")
            sbExamination.AppendLine("<td></td>")
            sbExamination.AppendLine("</tr>")

            For Each drcRow As DataRow In dtRadiologyRequestDetailFormPatientMasterInfo.Rows
                sbExamination.AppendLine("<tr>")
                sbExamination.AppendLine("<td colspan='2' style='padding-left:20px'> " & drcRow("ProDesc") & "</td>")
                sbExamination.AppendLine("</tr>")

            Next
            sbExamination.AppendLine("<tr style='height:50px'>")
            sbExamination.AppendLine("<td colspan='2' style='padding-left:20px'></td>")
            sbExamination.AppendLine("</tr>")
            sbExamination.AppendLine("<tr>")
            sbExamination.AppendLine("<td colspan='2' style='padding-right:20px;text-align:right'>Technician</td>")
            sbExamination.AppendLine("</tr>")
            sbExamination.AppendLine("<tr>")
            ' The technician name is read from the first request row, like Appdate.
            sbExamination.AppendLine("<td colspan='2' style='padding-right:20px;text-align:right'> " & dtRadiologyRequestFormPatientMasterInfo.Rows(0)("TechnisionName") & "</td>")
            sbExamination.AppendLine("</tr>")
            sbExamination.AppendLine("</table>")
            divExamination.InnerHtml = sbExamination.ToString()

            '          Refering Doctor Information
            Dim sbdoctor As New System.Text.StringBuilder
            sbdoctor.AppendLine("<table style='width:100%;'>")
            sbdoctor.AppendLine("<tr>")
            sbdoctor.AppendLine("<td style='width:50%'><b>Refering Doctor</b></td>")
            sbdoctor.AppendLine("<td></td>")
            sbdoctor.AppendLine("</tr>")
            Dim objBllDoctor As New DoctorBLL
            Dim dtDoctor As New DataTable
            ' The doctor condition is built as SQL text rather than a parameter. Each single quote
            ' in DoCode is doubled so the value stays inside the literal: a code of ab'c becomes
            ' 'ab''c'.
            dtDoctor = objBllDoctor.GetDatatable(" A.Do_Code='" & Replace(Request("DoCode"), "'", "''") & "'", "", "", "")
            sbdoctor.AppendLine("<tr>")
            ' With no matching doctor, Rows(0) throws here, after the earlier sections have
            ' already been assigned.
            sbdoctor.AppendLine("<td colspan='2' style='padding-left:20px'>Dr. " & dtDoctor.Rows(0)("DocName"))
            sbdoctor.AppendLine(" </td>")
            sbdoctor.AppendLine("</tr>")
            ' The speciality row is written only when the value is not null. Its AppendLine calls
            ' put the value on its own line between the td tags.
            If Not IsDBNull(dtDoctor.Rows(0)("DocSpeciality")) Then
                sbdoctor.AppendLine("<tr>")
                sbdoctor.AppendLine(" <td colspan='2' style='padding-left:20px'>")
                sbdoctor.AppendLine(dtDoctor.Rows(0)("DocSpeciality"))
                sbdoctor.AppendLine(" </td>")
                sbdoctor.AppendLine("</tr>")
            End If
            sbdoctor.AppendLine("<tr style='height:50px'>")
            sbdoctor.AppendLine("<td colspan='2' style='padding-left:20px'></td>")
            sbdoctor.AppendLine("</tr>")
            sbdoctor.AppendLine("<tr>")
            sbdoctor.AppendLine("<td colspan='2' style='padding-right:20px;text-align:right'>Signature and Stamp</td>")
            sbdoctor.AppendLine("</tr>")
            sbdoctor.AppendLine("</table>")
            DivDoc.InnerHtml = sbdoctor.ToString()

            '              Hospital information

            Dim sbHospitalInfo As New StringBuilder
            Dim objBllHospital As New HospitalBLL
            Dim dtHospital As New DataTable
            Dim objCri As New Criteria
            ' The hospital comes from the session, not the query string. A missing session value
            ' goes in as DBNull, matches no row, and makes Rows(0) below throw.
            objCri.Add("HospitalCode", "=", Session("HoCode"), "")
            dtHospital = objBllHospital.RetrieveAsDt(objCri, "")
            Dim strSite As String

            sbHospitalInfo.AppendLine("<table style='width:100%'>")
            sbHospitalInfo.AppendLine("<tr>")
            sbHospitalInfo.AppendLine("<td  style='padding-right:20px;text-align:right'><b> " & dtHospital.Rows(0)("HospitalName") & "</b></td>")
            sbHospitalInfo.AppendLine("</tr>")

            sbHospitalInfo.AppendLine("<tr>")
            sbHospitalInfo.AppendLine("<td  style='padding-right:20px;text-align:right'> " & dtHospital.Rows(0)("HospitalAddress1") & "</td>")
            sbHospitalInfo.AppendLine("</tr>")
            sbHospitalInfo.AppendLine("<tr>")
            sbHospitalInfo.AppendLine("<td  style='padding-right:20px;text-align:right'> " & dtHospital.Rows(0)("HospitalAddress2") & "</td>")
            sbHospitalInfo.AppendLine("</tr>")

            sbHospitalInfo.AppendLine("<tr>")
            sbHospitalInfo.AppendLine("<td  style='padding-right:20px;text-align:right'> " & dtHospital.Rows(0)("HospitalAddress3") & "</td>")
            sbHospitalInfo.AppendLine("</tr>")
            ' strSite joins phone, e-mail and web, skipping nulls and separating present parts
            ' with ", ". All three give "Phone:p, E-mail:e, w". E-mail alone gives " E-mail:e"
            ' with a leading space. Web alone gives just the web value.
            strSite = ""
            If Not IsDBNull(dtHospital.Rows(0)("HospitalPhone")) Then
                strSite = "Phone:" & Trim(dtHospital.Rows(0)("HospitalPhone"))
            End If

            If Not IsDBNull(dtHospital.Rows(0)("HospitalEmail")) Then
                If strSite = "" Then
                    strSite = " E-mail:" & Trim(dtHospital.Rows(0)("HospitalEmail"))
                Else
                    strSite = strSite & ", E-mail:" & Trim(dtHospital.Rows(0)("HospitalEmail"))
                End If
            End If


            If Not IsDBNull(dtHospital.Rows(0)("HospitalWeb")) Then
                If strSite = "" Then
                    strSite = Trim(dtHospital.Rows(0)("HospitalWeb"))
                Else
                    strSite = strSite & ", " & Trim(dtHospital.Rows(0)("HospitalWeb"))
                End If
            End If
            sbHospitalInfo.AppendLine("<tr>")
            sbHospitalInfo.AppendLine("<td  style='padding-right:20px;text-align:right'>" & strSite & "</td>")
            sbHospitalInfo.AppendLine("</tr>")

            sbHospitalInfo.AppendLine("</table>")
            divHospitalInfo.InnerHtml = sbHospitalInfo.ToString()

            ' The print stamp is set last, so it appears only when every section above was filled
            ' without an exception.
            divPrintStat.InnerHtml = "Printed Date " & DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
        Catch ex As System.Exception
            ' The log entry records the method name, the exception message and the raw URL with
            ' its query string. The exception is not rethrown, so the page still renders with
            ' whichever sections were filled.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The form is built on the first request only, not on postbacks.
        If Not IsPostBack Then
            FillPreview()
        End If
    End Sub
End Class
