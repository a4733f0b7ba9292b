Namespace Cylaza.Mediware.CAS.Domain

    Public Class RadiologyRequestFormBLL

        Private Const RequestKey As String = " WHERE PtNo = @p0 AND VisitNo = @p1 AND ReqSlno = @p2"

        ''' <summary>The patient's date of birth as dd/MM/yyyy, empty when none is recorded.</summary>
        Public Function GetPatientDOB(strPtNo As String) As String
            Dim dt As DataTable = Core.DataAccess.GetDataTable("SELECT to_char(PtDOB, 'DD/MM/YYYY') FROM Patient WHERE PtNo = @p0", strPtNo)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return dt.Rows(0)(0)
        End Function

        ''' <summary>The saved request, a row for each of its diagnoses (OtherDiag).</summary>
        Public Function GetSavedPatientRadiologyRequest(strPtNo As String, strVisitNo As String, strReqSlno As String) As DataTable
            Return Core.DataAccess.GetDataTable("SELECT to_char(Appdate, 'DD/MM/YYYY') AS Appdate, LocalExam, TechnisionName, OtherDiag" &
                " FROM RadiologyRequest LEFT JOIN RadiologyRequestDiagnosis USING (PtNo, VisitNo, ReqSlno)" & RequestKey & " ORDER BY SlNo", strPtNo, strVisitNo, strReqSlno)
        End Function

        ''' <summary>The examinations that the request asks for (ProDesc, Remarks).</summary>
        Public Function GetSavedRadiologyTestsForPatient(strPtNo As String, strVisitNo As String, strReqSlno As String) As DataTable
            Return Core.DataAccess.GetDataTable("SELECT ProDesc, Remarks FROM RadiologyRequestTest" & RequestKey & " ORDER BY SlNo", strPtNo, strVisitNo, strReqSlno)
        End Function

    End Class

End Namespace
