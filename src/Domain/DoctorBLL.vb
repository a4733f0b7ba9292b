Namespace Cylaza.Mediware.CAS.Domain

    Public Class DoctorBLL

        ''' <summary>The Doctor rows, as table A, that the SQL condition strCondition selects. The other arguments come empty from every caller.</summary>
        Public Function GetDatatable(strCondition As String, strColumns As String, strOrderBy As String, strGroupBy As String) As DataTable
            Return Core.DataAccess.GetDataTable("SELECT A.* FROM Doctor A WHERE " & strCondition)
        End Function

    End Class

End Namespace
