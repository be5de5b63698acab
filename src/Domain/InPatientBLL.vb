Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class InPatientBLL

        ''' <summary>
        ''' The patient's admissions, newest first.
        ''' </summary>
        Public Function GetPatientAdmissonsList(ByVal ptNo As String) As DataTable
            ' The descending IPD_DATE sort puts the latest admission in row 0; a patient with no
            ' admissions gives an empty table.
            Return New SqlHelper().GetDataTable("SELECT * FROM IP_ADMISSION WHERE PT_NO = @p0 ORDER BY IPD_DATE DESC", ptNo)
        End Function

    End Class

End Namespace
