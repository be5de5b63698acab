Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class DoctorBLL

        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of DoctorDto)
            Dim doctors As New List(Of DoctorDto)
            ' Each criterion becomes "Field Operator @pN", and the criteria are joined with AND
            ' after WHERE; with no criteria, every DOCTOR row is returned.
            For Each row As DataRow In New SqlHelper().GetDataTable("SELECT DocName, DocQualification, Speciality, DepartmentName FROM DOCTOR", objCriteria).Rows
                ' ToString turns a NULL column into an empty string rather than Nothing.
                doctors.Add(New DoctorDto With {.DocName = row("DocName").ToString(), .DocQualification = row("DocQualification").ToString(),
                                                .Speciality = row("Speciality").ToString(), .DepartmentName = row("DepartmentName").ToString()})
            Next
            ' An empty list, not Nothing, when no row matches.
            Return doctors
        End Function

    End Class

End Namespace
