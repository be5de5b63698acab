' Builds a printable nursing care plan and progress notes page for one inpatient admission. It
' reads an HTML template from the site's html folder and replaces its bracketed placeholders with
' hospital, patient, doctor and admission data. Page_Load runs the build only on the first
' request: it calls CheckSession and then LoadNursingNotesInfo. LoadNursingNotesInfo passes the
' same template string by reference to PatientDetails, then inserts a table of nursing notes and
' assigns the finished string to Div_Entry. The query values Pt_No, IP_NO and DoCode choose the
' patient, the admission and the doctor.
Imports System
Imports System.IO
Imports System.Security
Imports System.Data
Imports System.Globalization
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.SqlDataLayer
Imports Cylaza.Sysatro.CAS.Core


Partial Class NS_NursingNotesSummaryPrint
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' The page is built only when IsPostBack is False, so a postback does not read the template or
    ''' query the data again.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objGenFun As New GenFunction
        If Not IsPostBack Then
            ' CheckSession runs before any patient data is loaded.
            objGenFun.CheckSession()
            LoadNursingNotesInfo()
        End If
    End Sub


    ''' <summary>
    ''' Fills the template in a fixed order: hospital block, patient block, doctor, admission dates,
    ''' heading, then the notes table. Any exception is caught and logged, and Div_Entry is then
    ''' left unassigned.
    ''' </summary>
    Private Sub LoadNursingNotesInfo()
        Dim objNursingNotesBLL As New Cylaza.Sysatro.CAS.Domain.IPNursingNotesBLL
        Dim inPatientBLL As New InPatientBLL
        Dim dtbPatientAdmissionsList As New DataTable
        Dim dateResult As Date
        Dim resultNursingNotes As New DataTable()
        Dim filedata As String = ""
        ' The current time is passed to GetIPConsultation as its date argument.
        dateResult = Date.Now
        Dim IP_NO As String
        Dim objGenFunctionBLL As New GenFunction()
        Try
            spTitle.InnerText = "Nursing Care Plan and Progress notes"
            'File read
            Dim strPath As String
            ' The path is built from the application root, so the template must sit in the html
            ' folder under it.
            strPath = Server.MapPath("~") + "\" + "html" + "\"
            Dim fInfo As New FileInfo(strPath & "NursingNotes.htm")
            Dim sFile As StreamReader = fInfo.OpenText
            ' The whole template is HTML-decoded once, before any placeholder is replaced, so
            ' encoded entities in the file become plain characters.
            filedata = Server.HtmlDecode(sFile.ReadToEnd)
            sFile.Close()
            'load Hospital Information-----------------------------------------------  
            objGenFunctionBLL.HospitalInformation(filedata, "")
            'End---------------------------------------------------------------------
            'load PatientDetails-----------------------------------------------------
            PatientDetails(filedata)
            'End---------------------------------------------------------------------  
            Dim objIPConsultDto As New IPConsultDto()
            Dim objIPConsultBll As New IPConsultBLL
            Dim objDocDto As New Cylaza.Sysatro.CAS.Core.DoctorDto
            Dim objDoctorBLL As New Cylaza.Sysatro.CAS.Domain.DoctorBLL
            Dim objCriteria As New Criteria
            ' Without IP_NO, the first row of the patient's admissions list supplies the admission
            ' number. An empty list makes Rows(0) throw, which the Catch below logs.
            If Request("IP_NO") Is Nothing Then
                dtbPatientAdmissionsList = inPatientBLL.GetPatientAdmissonsList(Request("Pt_No"))
                IP_NO = dtbPatientAdmissionsList.Rows(0).Item("IP_NO").ToString()

            Else
                IP_NO = Request("IP_NO")
            End If
            objIPConsultDto = objIPConsultBll.GetIPConsultation(IP_NO, Request("pt_no"), Request("DoCode"), dateResult, "", "", Nothing)
            Dim dtbAdmissDetails As DataTable = objIPConsultBll.Get_IPAdmissDetails(IP_NO)
            objCriteria.Add("DoCode", "=", Request("DoCode"), "")
            ' ElementAtOrDefault(0) yields Nothing when no doctor matches, so the replacements
            ' that follow are skipped rather than failing.
            objDocDto = objDoctorBLL.Retrieve(objCriteria).ElementAtOrDefault(0)
            If Not objDocDto Is Nothing Then
                filedata = filedata.Replace("[DoctorName]", Server.HtmlEncode(objDocDto.DocName))
                filedata = filedata.Replace("[DocQualification]", Server.HtmlEncode(objDocDto.DocQualification))
                filedata = filedata.Replace("[Speciality]", Server.HtmlEncode(objDocDto.Speciality))
            End If
            Dim strAdmitDate As String
            If Not dtbAdmissDetails Is Nothing Then
                If dtbAdmissDetails.Rows.Count > 0 Then
                    ' Only the first admission row is used. The format gets no culture, so the
                    ' separators and the AM/PM marker follow the current culture; a time of
                    ' 14:05:09 prints as 02:05:09 plus that culture's PM marker.
                    Dim dtAdmitDate As Date = CDate(dtbAdmissDetails.Rows(0)("IPD_DATE"))
                    strAdmitDate = dtAdmitDate.ToString("dd/MM/yyyy hh:mm:ss tt")
                    ' With no admission row, [AdmitDate] stays in the output as literal text.
                    filedata = filedata.Replace("[AdmitDate]", strAdmitDate)
                End If
            End If


            Dim strDisDate As String
            If Not dtbAdmissDetails Is Nothing Then
                If dtbAdmissDetails.Rows.Count > 0 Then
                    ' An admission that is still open has no discharge date and prints it empty.
                    strDisDate = ""
                    If Not IsDBNull(dtbAdmissDetails.Rows(0)("IPD_DISDATE")) Then
                        Dim dtDisDate As Date = CDate(dtbAdmissDetails.Rows(0)("IPD_DISDATE"))
                        strDisDate = dtDisDate.ToString("dd/MM/yyyy hh:mm:ss tt")
                    End If
                    ' Like [AdmitDate], [DisDate] is replaced only when an admission row exists.
                    filedata = filedata.Replace("[DisDate]", strDisDate)
                End If
            End If
            filedata = filedata.Replace("[Heading]", "Nursing Care Plan and Progress notes")
            ' The notes are fetched by the admission number resolved above, not by Pt_No.
            resultNursingNotes = objNursingNotesBLL.GetNursingNotes(IP_NO, Nothing, "")

            Dim strtable As String = ""


            ' The five header widths (10, 20, 10, 50 and 10 percent) add up to the table's full
            ' width.
            strtable = "<table  cellpadding='1' cellspacing='2' rules='All' width='100%' style='line-height: 22px;border: 1px solid #ccc9c9;color: black;'>"
            strtable = strtable & "<tr bgcolor='#e3e2e2'>"
            strtable = strtable & "<th style='width:10%;text-align:left;padding: 4px;'>DATE</th>"
            strtable = strtable & "<th  style='width:20%;text-align:left;padding: 4px;'>PLAN OF ACTION</th>"
            strtable = strtable & "<th  style='width:10%;text-align:left;padding: 4px;'>TIME</th>"
            strtable = strtable & "<th style='width:50%;text-align:left;padding: 4px;'>PROGRESS NOTES</th>"
            strtable = strtable & "<th style='width:10%;text-align:left;padding: 4px;'>USER</th>"
            strtable = strtable & "</tr>"
            ' Each note becomes one row. A DBNull field still emits an empty cell, so every row
            ' has all five columns.
            For Each item As DataRow In resultNursingNotes.Rows

                strtable = strtable & "<tr bgcolor='white'>"

                If Not IsDBNull(item("NursingNote_Date")) Then
                    ' Split on a space keeps only the text before the first space. A value
                    ' rendered as "<date> <time>" shows just "<date>".
                    strtable = strtable & "<td style='padding-left: 10px;' >" & Server.HtmlEncode(Split(item("NursingNote_Date").ToString(), " ")(0)) & "</td>"
                Else
                    strtable = strtable & "<td style='padding-left: 10px;' ></td>"
                End If

                If Not IsDBNull(item("Planof_Action")) Then
                    ' pre-wrap keeps the line breaks of the encoded plan text, and break-word
                    ' stops long words from widening the 20 percent column.
                    strtable = strtable & "<td  style='padding-left: 5px;white-space: pre-wrap; word-break: break-word;'>" & Server.HtmlEncode(item("Planof_Action").ToString()) & "</td>"
                Else
                    strtable = strtable & "<td  style='padding-left: 5px;'></td>"
                End If

                If Not IsDBNull(item("NursingNote_Time")) Then
                    strtable = strtable & "<td style='padding-left: 5px;' >" & Server.HtmlEncode(item("NursingNote_Time").ToString()) & "</td>"
                Else
                    strtable = strtable & "<td style='padding-left: 5px;' ></td>"
                End If

                If Not IsDBNull(item("Nursing_Note")) Then
                    strtable = strtable & "<td style='padding-left: 5px;' >" & Server.HtmlEncode(item("Nursing_Note").ToString()) & "</td>"
                Else
                    strtable = strtable & "<td style='padding-left: 5px;' ></td>"
                End If

                If Not IsDBNull(item("UseName")) Then
                    strtable = strtable & "<td style='padding-left: 5px;' >" & Server.HtmlEncode(item("UseName").ToString()) & "</td>"
                Else
                    strtable = strtable & "<td style='padding-left: 5px;' ></td>"
                End If

                strtable = strtable & "</tr>"
            Next

            strtable = strtable & "</table>"

            ' The table goes in last, after every other placeholder is replaced, so no other
            ' Replace scans the note text.
            filedata = filedata.Replace("[Details]", strtable)

            ' This is the only line that puts content on the page.
            Div_Entry.InnerHtml = filedata

        Catch ex As Exception
            Dim objGen As New GenFunction
            ' The log entry holds the method name, the exception message and the raw request URL.
            ' The exception is not rethrown, so the page still renders.
            objGen.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps a one-letter code to a display word. The match is case-sensitive, so "m" gives "Other",
    ''' and "O" and any unknown code also give "Other". The result comes from this fixed set, so the
    ''' caller inserts it without encoding.
    ''' </summary>
    Private Function GetGender(ByVal GenderCode As String) As String
        Select Case GenderCode
            Case "M"
                Return "Male"
            Case "F"
                Return "Female"
            Case "T"
                Return "Transgender"
            Case "O"
                Return "Other"
            Case Else
                Return "Other"
        End Select
    End Function

    ''' <summary>
    ''' Replaces the patient placeholders in the caller's string, which is passed ByRef, and then
    ''' the doctor placeholders. It always returns True. If no patient matches PT_NO, the patient
    ''' placeholders, PrintDate and UserName stay unreplaced, but the doctor section still runs.
    ''' </summary>
    Private Function PatientDetails(ByRef _FileData As String) As Boolean
        Dim _patientBLL As New PatientBLL
        Dim _dtPatient As New DataTable

        _dtPatient = _patientBLL.GetPatientById(Request("PT_NO"), "", "", "", "")
        If (_dtPatient.Rows.Count > 0) Then
            _FileData = _FileData.Replace("[PatientID]", Server.HtmlEncode(_dtPatient.Rows(0)("PT_NO").ToString()))
            ' Dots are removed from the title before ". " is added, and the whole text is
            ' proper-cased. Title "MRS." with name "A B" gives "Mrs. A B".
            _FileData = _FileData.Replace("[PatientName]", Server.HtmlEncode(StrConv(_dtPatient.Rows(0)("PTC_TITLE").ToString().Replace(".", "") + ". " + _dtPatient.Rows(0)("PTC_PTNAME").ToString(), VbStrConv.ProperCase)))
            ' The comma is added only when both address parts are non-null. Otherwise a DBNull
            ' part converts to an empty string and the two are joined directly.
            If Not IsDBNull(_dtPatient.Rows(0)("PTC_LOADD1")) And Not IsDBNull(_dtPatient.Rows(0)("PTC_LOADD2")) Then
                _FileData = _FileData.Replace("[Address1]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_LOADD1").ToString() + "," + _dtPatient.Rows(0)("PTC_LOADD2").ToString()))
            Else
                _FileData = _FileData.Replace("[Address1]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_LOADD1").ToString() + _dtPatient.Rows(0)("PTC_LOADD2").ToString()))
            End If

            ' The second address line follows the same comma rule as the first.
            If Not IsDBNull(_dtPatient.Rows(0)("PTC_LOADD3")) And Not IsDBNull(_dtPatient.Rows(0)("PTC_LOADD4")) Then
                _FileData = _FileData.Replace("[Address2]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_LOADD3").ToString() + "," + _dtPatient.Rows(0)("PTC_LOADD4").ToString()))
            Else
                _FileData = _FileData.Replace("[Address2]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_LOADD3").ToString() + _dtPatient.Rows(0)("PTC_LOADD4").ToString()))
            End If

            _FileData = _FileData.Replace("[Sex]", GetGender(_dtPatient.Rows(0)("PTC_SEX")))
            _FileData = _FileData.Replace("[Age]", Server.HtmlEncode(_dtPatient.Rows(0)("PtAge").ToString()))
            Dim strDOB As String
            If IsDBNull(_dtPatient.Rows(0)("PTD_DOB")) Then
                strDOB = ""
            Else
                ' The invariant culture fixes "/" as the separator whatever the server culture is.
                strDOB = CDate(_dtPatient.Rows(0)("PTD_DOB")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            End If
            _FileData = _FileData.Replace("[DOB]", strDOB)
            _FileData = _FileData.Replace("[Home]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_LOPHONE").ToString()))
            _FileData = _FileData.Replace("[Work]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_OFFPHONE").ToString()))
            _FileData = _FileData.Replace("[Email]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_EMAIL").ToString()))
            _FileData = _FileData.Replace("[Mobile]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_MOBILE").ToString()))
            _FileData = _FileData.Replace("[Occupation]", Server.HtmlEncode(_dtPatient.Rows(0)("Occupation").ToString()))
            _FileData = _FileData.Replace("[MStatus]", Server.HtmlEncode(_dtPatient.Rows(0)("MarritalStatus").ToString()))
            _FileData = _FileData.Replace("[Religion]", Server.HtmlEncode(_dtPatient.Rows(0)("Religion").ToString()))
            _FileData = _FileData.Replace("[Nationality]", Server.HtmlEncode(_dtPatient.Rows(0)("PTC_Nationality").ToString()))
            _FileData = _FileData.Replace("[NextKin]", Server.HtmlEncode(_dtPatient.Rows(0)("NextOfKin").ToString()))
            ' A ", " prefix is added only when both next of kin and relation have text, so the
            ' template shows "kin, relation". Otherwise the relation is inserted as it is, which
            ' may be empty.
            If _dtPatient.Rows(0)("NextOfKin").ToString() <> "" And _dtPatient.Rows(0)("KinRelation").ToString() <> "" Then
                _FileData = _FileData.Replace("[Relation]", ", " & Server.HtmlEncode(_dtPatient.Rows(0)("KinRelation").ToString()))
            Else
                _FileData = _FileData.Replace("[Relation]", Server.HtmlEncode(_dtPatient.Rows(0)("KinRelation").ToString()))
            End If
            _FileData = _FileData.Replace("[SourceOfInromation]", Server.HtmlEncode(_dtPatient.Rows(0)("SourceOfInformation").ToString()))
            ' A null registration date prints as empty text; otherwise it uses the same invariant
            ' day/month/year format as the date of birth.
            _FileData = _FileData.Replace("[RegDate]", If(IsDBNull(_dtPatient.Rows(0)("PTD_DATE")), "", CDate(_dtPatient.Rows(0)("PTD_DATE")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)))

            ' Unlike the admission dates, the print time uses the invariant culture, so it always
            ' shows "/" separators and an AM or PM marker.
            _FileData = _FileData.Replace("[PrintDate]", DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture))
            ' Convert.ToString turns a missing session entry into an empty string before
            ' proper-casing.
            _FileData = _FileData.Replace("[UserName]", Server.HtmlEncode(StrConv(Convert.ToString(Session("UserName")), VbStrConv.ProperCase)))
        End If
        Dim objDocDto As New Cylaza.Sysatro.CAS.Core.DoctorDto
        Dim objDoctorBLL As New Cylaza.Sysatro.CAS.Domain.DoctorBLL
        Dim objCriteria As New Criteria
        ' The doctor placeholders are filled only when DoCode is given and a doctor matches it.
        If Len(Request("DoCode")) > 0 Then
            ' Len treats a missing DoCode as 0, so an absent query value skips this block without
            ' error.
            objCriteria.Add("DoCode", "=", Request("DoCode"), "")
            objDocDto = objDoctorBLL.Retrieve(objCriteria).ElementAtOrDefault(0)
            If Not objDocDto Is Nothing Then
                _FileData = _FileData.Replace("[DoctorName]", Server.HtmlEncode(objDocDto.DocName))
                _FileData = _FileData.Replace("[DocQualification]", Server.HtmlEncode(objDocDto.DocQualification))
                _FileData = _FileData.Replace("[Speciality]", Server.HtmlEncode(objDocDto.Speciality))
                ' [Department] is replaced only here, and "Department of " is prefixed to the
                ' proper-cased department name.
                _FileData = _FileData.Replace("[Department]", "Department of " & Server.HtmlEncode(StrConv(objDocDto.DepartmentName, VbStrConv.ProperCase)))
            End If
        End If
        ' The return value carries no outcome, since every path that does not throw returns True.
        Return True
    End Function

End Class
