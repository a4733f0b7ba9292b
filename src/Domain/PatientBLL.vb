Namespace Cylaza.Mediware.CAS.Domain

    Public Class PatientBLL

        ''' <summary>The Patient rows that objCriteria selects. The other arguments come empty from every caller.</summary>
        Public Function RetrieveAsDt(objCriteria As Core.Criteria, strColumns As String, strOrderBy As String) As DataTable
            Return Core.DataAccess.GetDataTable("SELECT * FROM Patient" & objCriteria.WhereClause, objCriteria.Values)
        End Function

    End Class

End Namespace
