Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>A filter for the BLL classes: each condition compares a column with a value that goes into the query as a parameter.</summary>
    Public Class Criteria

        Private ReadOnly _where As New System.Text.StringBuilder
        Private ReadOnly _values As New List(Of Object)

        ''' <summary>Adds "strField strOperator value", joined to the conditions before it by strJoin, AND when empty.</summary>
        Public Sub Add(strField As String, strOperator As String, objValue As Object, strJoin As String)
            If _values.Count > 0 Then _where.Append(" " & If(strJoin = "", "AND", strJoin) & " ")
            _where.Append(strField & " " & strOperator & " @p" & _values.Count)
            _values.Add(objValue)
        End Sub

        ''' <summary>The WHERE clause, empty when there is no condition.</summary>
        Public ReadOnly Property WhereClause As String
            Get
                Return If(_values.Count = 0, "", " WHERE " & _where.ToString())
            End Get
        End Property

        Public ReadOnly Property Values As Object()
            Get
                Return _values.ToArray()
            End Get
        End Property

    End Class

End Namespace
