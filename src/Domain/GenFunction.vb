Imports Cylaza.Sysatro.CAS.SqlDataLayer

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class GenFunction

        ''' <summary>
        ''' Sends a request without a signed-in user to the sign-in page; the redirect ends the request.
        ''' </summary>
        Public Sub CheckSession()
            If Convert.ToString(HttpContext.Current.Session("UserName")) = "" Then
                HttpContext.Current.Response.Redirect("~/Login.aspx")
            End If
        End Sub

        ''' <summary>
        ''' Fills [HospitalName], [HospitalAddress] and [HospitalPhone] from the hospital's row.
        ''' </summary>
        Public Sub HospitalInformation(ByRef data As String, ByVal option1 As String)
            Dim dt As DataTable = New SqlHelper().GetDataTable("SELECT HospitalName, HospitalAddress, HospitalPhone FROM HOSPITAL LIMIT 1")
            If dt.Rows.Count = 0 Then Exit Sub
            For Each col As DataColumn In dt.Columns
                data = data.Replace("[" & col.ColumnName & "]", HttpUtility.HtmlEncode(dt.Rows(0)(col).ToString()))
            Next
        End Sub

        ''' <summary>
        ''' Appends a dated entry with the message and the exception to App_Data\ErrorLog.txt.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal option1 As String, ByVal option2 As String)
            IO.File.AppendAllText(HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt"),
                                  Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

    End Class

End Namespace
