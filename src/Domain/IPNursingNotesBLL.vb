Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class IPNursingNotesBLL

        ''' <summary>
        ''' The admission's nursing notes in date and time order.
        ''' </summary>
        Public Function GetNursingNotes(ByVal ipNo As String, ByVal option1 As Object, ByVal option2 As String) As DataTable
            ' Sorting by date and then time keeps one day's notes in time order. The comparison
            ' uses the stored values, so their stored format decides the order.
            Return New SqlHelper().GetDataTable("SELECT NursingNote_Date, Planof_Action, NursingNote_Time, Nursing_Note, UseName FROM IP_NURSINGNOTES WHERE IP_NO = @p0 ORDER BY NursingNote_Date, NursingNote_Time", ipNo)
        End Function

    End Class

End Namespace
