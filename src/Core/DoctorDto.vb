Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' One doctor's row as DoctorBLL.Retrieve reads it, each column held as text, empty where it
    ''' was NULL.
    ''' </summary>
    Public Class DoctorDto
        Public Property DocName As String
        Public Property DocQualification As String
        Public Property Speciality As String
        Public Property DepartmentName As String
    End Class

End Namespace
