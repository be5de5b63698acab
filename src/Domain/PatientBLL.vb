Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class PatientBLL

        ''' <summary>
        ''' The patient's row, with PtAge in whole years from PTD_DOB (empty when PTD_DOB is).
        ''' </summary>
        Public Function GetPatientById(ByVal ptNo As String, ByVal option1 As String, ByVal option2 As String, ByVal option3 As String, ByVal option4 As String) As DataTable
            Return New SqlHelper().GetDataTable("SELECT *, strftime('%Y', 'now') - strftime('%Y', PTD_DOB) - (strftime('%m-%d', 'now') < strftime('%m-%d', PTD_DOB)) AS PtAge FROM PATIENT WHERE PT_NO = @p0", ptNo)
        End Function

    End Class

End Namespace
