''' <summary>
''' Drives the page over HTTP, as a browser does, on the site that test.sh started on tests/data.sql.
''' </summary>
Public Class NursingNotesSummaryPrintTests
    Private Const Site As String = "http://127.0.0.1:8080/"

    ''' <summary>
    ''' Signs in through Login.aspx first. The client keeps the session cookie, so the page request
    ''' then passes CheckSession.
    ''' </summary>
    Private Shared Function Print(ByVal query As String) As String
        Dim client As New HttpClient With {.BaseAddress = New Uri(Site)}
        Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserName", "sara thomas"}})
        client.PostAsync("Login.aspx", form).Result.EnsureSuccessStatusCode()
        Return client.GetStringAsync("NursingNotesSummaryPrint.aspx?" & query).Result
    End Function

    <Fact>
    Public Sub PrintsTheAdmissionWithItsNotesEncodedInOrder()
        Dim page As String = Print("PT_NO=P1&IP_NO=IP1&DoCode=D1")
        ' The ampersand must arrive HTML-encoded, as HospitalInformation writes it.
        Assert.Contains("St. Mary &amp; Sons Hospital", page)
        Assert.Contains("Name: Mrs. Anna Joseph", page)
        Assert.Contains("Doctor: Dr. Asha Nair MD", page)
        Assert.Contains("Department of Cardiology", page)
        Assert.Contains("Admitted: 01/11/2026 09:15:00", page)
        Assert.Contains("Discharged: 05/11/2026 11:00:00", page)
        Assert.Contains("by Sara Thomas", page)
        Assert.Contains("<td style='padding-left: 10px;' >", page)
        ' The markup in a note must be encoded. InRange also fails when IndexOf returns -1, so the
        ' note must be present and come before "Stable", as the date-time order gives.
        Dim first As Integer = page.IndexOf(">BP &lt;b&gt;140/90&lt;/b&gt;<")
        Assert.InRange(first, 0, page.IndexOf(">Stable<"))
        ' Notes of another admission must not appear. DoCode D9 still prints IP1's notes, so the
        ' doctor code does not filter them.
        Assert.DoesNotContain("Second stay note", page)
        Assert.Contains(">Stable<", Print("PT_NO=P1&IP_NO=IP1&DoCode=D9"))
    End Sub

    <Fact>
    Public Sub PrintsTheNewestAdmissionWithoutIpNo()
        ' Without IP_NO, the newest admission is printed in place of IP1.
        Dim page As String = Print("PT_NO=P1&DoCode=D1")
        Assert.Contains("Second stay note", page)
        Assert.DoesNotContain("Stable", page)
    End Sub

    <Fact>
    Public Sub SendsARequestWithoutSessionToSignIn()
        ' Redirects are not followed, so the 302 and its Location can be checked. This client has
        ' no cookie and so no session.
        Dim client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
        Dim response As HttpResponseMessage = client.GetAsync(Site & "NursingNotesSummaryPrint.aspx?PT_NO=P1&IP_NO=IP1&DoCode=D1").Result
        Assert.Equal(Net.HttpStatusCode.Found, response.StatusCode)
        Assert.EndsWith("/Login.aspx", response.Headers.Location.ToString())
        Assert.DoesNotContain("Anna", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub LogsAFailingStepAndShowsOnlyTheTitle()
        ' Climbs from the test build output to the site's log; only text appended after "before"
        ' comes from this request.
        Dim log As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        Dim before As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        ' For P2 without IP_NO, LoadNursingNotesInfo fails with IndexOutOfRangeException, yet the
        ' page still shows its title and an empty entry area.
        Dim page As String = Print("PT_NO=P2")
        Assert.Contains("Nursing Care Plan and Progress notes</span>", page)
        Assert.Contains("<div id=""Div_Entry""></div>", page)
        Dim entry As String = IO.File.ReadAllText(log).Substring(CInt(before))
        Assert.Contains("Method : LoadNursingNotesInfo", entry)
        Assert.Contains("IndexOutOfRangeException", entry)
    End Sub

    <Fact>
    Public Sub NamesEachGenderCodeAndAnyOtherAsOther()
        ' Each known gender code maps to its word; P4's code is none of them and prints as Other.
        Assert.Contains("Sex: Female", Print("PT_NO=P1&IP_NO=IP1&DoCode=D1"))
        Assert.Contains("Sex: Male", Print("PT_NO=P2&IP_NO=IP1&DoCode=D1"))
        Assert.Contains("Sex: Transgender", Print("PT_NO=P3&IP_NO=IP1&DoCode=D1"))
        Assert.Contains("Sex: Other", Print("PT_NO=P4&IP_NO=IP1&DoCode=D1"))
    End Sub

    <Fact>
    Public Sub SeparatesAddressAndKinOnlyWhenBothPartsArePresent()
        Dim full As String = Print("PT_NO=P1&IP_NO=IP1&DoCode=D1")
        ' A comma joins address parts, and a comma and space join kin name and relationship, only
        ' when both exist. P2 lacks one part of each.
        Assert.Contains("Address: 12 Main St,Flat 3 Kochi,Kerala<", full)
        Assert.Contains("Next of kin: John Joseph, Husband<", full)
        Dim missing As String = Print("PT_NO=P2&IP_NO=IP1&DoCode=D1")
        Assert.Contains("Address: 5 Hill Rd Ernakulam<", missing)
        Assert.Contains("Next of kin: Son<", missing)
    End Sub

    <Fact>
    Public Sub LeavesNullBirthAndRegistrationDatesEmpty()
        ' NULL dates print as nothing, and Age, computed from PTD_DOB, is empty too.
        Dim page As String = Print("PT_NO=P2&IP_NO=IP1&DoCode=D1")
        Assert.Contains("Date of birth: <", page)
        Assert.Contains("Registered: <", page)
        Assert.Contains("Age: <", page)
    End Sub
End Class
