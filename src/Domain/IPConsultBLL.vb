Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class IPConsultBLL

        ''' <summary>
        ''' The consultation of the admission by the doctor, begun by consultDate; Nothing when there is none.
        ''' </summary>
        Public Function GetIPConsultation(ByVal ipNo As String, ByVal ptNo As String, ByVal doCode As String, ByVal consultDate As Date, ByVal option1 As String, ByVal option2 As String, ByVal option3 As Object) As IPConsultDto
            ' A match needs all three identifiers equal and an admission dated no later than
            ' consultDate. A Nothing identifier is sent as NULL, which never compares equal, so it
            ' finds no row.
            Dim dt As DataTable = New SqlHelper().GetDataTable("SELECT IP_NO FROM IP_ADMISSION WHERE IP_NO = @p0 AND PT_NO = @p1 AND DoCode = @p2 AND IPD_DATE <= @p3", ipNo, ptNo, doCode, consultDate)
            If dt.Rows.Count = 0 Then Return Nothing
            ' Only the row's existence matters; nothing from it is copied into the result.
            Return New IPConsultDto()
        End Function

        Public Function Get_IPAdmissDetails(ByVal ipNo As String) As DataTable
            ' All columns of the admission; an unknown ipNo gives an empty table.
            Return New SqlHelper().GetDataTable("SELECT * FROM IP_ADMISSION WHERE IP_NO = @p0", ipNo)
        End Function

    End Class

End Namespace
