Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Conditions of a query, joined with AND. The data layer writes each one as
    ''' "Field Operator @parameter", so the value never enters the SQL text.
    ''' </summary>
    Public Class Criteria
        Public ReadOnly Items As New List(Of String())
        Public ReadOnly Values As New List(Of Object)

        Public Sub Add(ByVal field As String, ByVal [operator] As String, ByVal value As Object, ByVal options As String)
            Items.Add(New String() {field, [operator]})
            Values.Add(value)
        End Sub
    End Class

End Namespace
