Imports Mono.Data.Sqlite
Imports Cylaza.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.SqlDataLayer

    ''' <summary>
    ''' Runs SQL on the database of the connection string "CAS" and returns the rows. Values are
    ''' passed as parameters @p0, @p1, ... in the order given.
    ''' </summary>
    Public Class SqlHelper

        Public Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As New SqliteConnection(New AppSettings().ConnectionString)
                Using cmd As New SqliteCommand(sql, con)
                    For i As Integer = 0 To values.Length - 1
                        cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                    Next
                    Using da As New SqliteDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Appends the criteria to sql as a WHERE clause, then runs it.
        ''' </summary>
        Public Function GetDataTable(ByVal sql As String, ByVal criteria As Criteria) As DataTable
            Dim conditions As New List(Of String)
            For Each item As String() In criteria.Items
                conditions.Add(item(0) & " " & item(1) & " @p" & conditions.Count)
            Next
            If conditions.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", conditions)
            Return GetDataTable(sql, criteria.Values.ToArray())
        End Function

    End Class

End Namespace
