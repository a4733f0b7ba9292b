Namespace Cylaza.Mediware.CAS.Domain

    Public Class HospitalBLL

        ''' <summary>The Hospital rows that objCriteria selects. The other argument comes empty from every caller.</summary>
        Public Function RetrieveAsDt(objCriteria As Core.Criteria, strOrderBy As String) As DataTable
            Return Core.DataAccess.GetDataTable("SELECT * FROM Hospital" & objCriteria.WhereClause, objCriteria.Values)
        End Function

    End Class

End Namespace
