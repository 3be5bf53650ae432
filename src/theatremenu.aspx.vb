#Region "Imports"

Imports System
Imports System.Data
Imports System.Web.UI
Imports System.Text
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web
Imports System.Web.UI.HtmlControls
Imports System.Web.Script.Services
Imports System.IO
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web.SessionState

#End Region

Partial Public Class NS_PatientMenu
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState


#Region "Private Methods"
    ''' <summary>
    ''' Works out which visit the theatre booking belongs to, then builds the user's patient menu as
    ''' accordion HTML. The visit is either an inpatient IP number or an outpatient visit number and
    ''' key, and some paths write it back to the booking through UpdateVisitInTheatBook. Every menu
    ''' item's URL carries the patient, booking and visit parameters. Returns True when the menu is
    ''' built. Any exception is logged and False is returned, and menuContainer is then left as it
    ''' was.
    ''' </summary>
    Private Function LoadMenu() As Boolean
        Dim bllMenu As New MenuBLL
        Dim dtMenu As New DataTable
        Dim strHtml As New StringBuilder
        Dim MenuUrl As String = ""
        Try
            ' Visitno, VisitKey and IP_NO start empty and only the branches below fill them. Later
            ' they pick the OPIP flag added to every menu URL and decide whether the "no OP/IP
            ' visit" notice is shown.
            Dim Visitno = ""
            Dim VisitKey = ""
            Dim IP_NO = ""
            Dim dtTbNo As DataTable
            ' Single quotes in Tbslno are doubled and the value is wrapped in quotes before it is
            ' passed, so an input of A'1 reaches the callee as 'A''1'.
            dtTbNo = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetBookingDetailsWithTbslno("'" & Replace(Request("Tbslno"), "'", "''") & "'", CStr(Session("HoCode")), "", "", "")
            ' With no booking row, all three visit values stay empty: the menu is still built,
            ' every URL gets OPIP=O and the notice is shown.
            If dtTbNo.Rows.Count > 0 Then
                ' The reschedule banner is handled only when TBC_RESCHEDULE is not null; a null
                ' leaves DivSchedule as the markup declares it.
                If Not IsDBNull(dtTbNo.Rows(0)("TBC_RESCHEDULE")) Then
                    If dtTbNo.Rows(0)("TBC_RESCHEDULE") = "Y" Then
                        DivSchedule.Visible = True
                        lblSchdule.InnerHtml = "<div style='padding:5px; background-color:#fccd4d; padding-left:10px;'><b>Rescheduled</b></div>"
                    Else
                        DivSchedule.Visible = False
                    End If
                End If
                ' There are three cases: IP_NO and PAT_TYPE both null (look the visit up),
                ' PAT_TYPE set ("O" or any other code), or IP_NO set while PAT_TYPE is null (the
                ' final Else, which looks the visit up again).
                If IsDBNull(dtTbNo.Rows(0)("IP_NO")) And IsDBNull(dtTbNo.Rows(0)("PAT_TYPE")) Then
                    'If patient present as inpatient
                    Dim ipno As String = New Cylaza.Sysatro.CAS.Domain.PAssessmentBLL().GetPatientIPNo(Request("pt_no"), CStr(Session("HoCode")))
                    ' A current inpatient number wins over any OP visit. The booking is updated
                    ' with IP_NO while Visitno and VisitKey are still empty strings.
                    If ipno.Trim().Length > 0 Then
                        IP_NO = ipno
                        Call New Cylaza.Sysatro.CAS.Domain.TheaterBLL().UpdateVisitInTheatBook(Request("Tbslno"), Session("HoCode"), Visitno, VisitKey, IP_NO)
                    Else
                        'If patient is not present as inpatient
                        Dim visitKeyTab As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetVisitKey(Request("pt_no"), dtTbNo.Rows(0)("TBD_DATE"))
                        ' For the OP lookup, the first visit row for the patient on the booking
                        ' date TBD_DATE gives VSC_SLNO, which GetUniqueVisitKey narrows to the
                        ' booked doctor DO_CODE. The booking is updated only when both lookups
                        ' return rows; otherwise the values stay empty and the notice appears.
                        If visitKeyTab.Rows.Count > 0 Then
                            Dim Tab_Uniq As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetUniqueVisitKey(visitKeyTab.Rows(0)("VSC_SLNO"), dtTbNo.Rows(0)("DO_CODE"))
                            If Tab_Uniq.Rows.Count > 0 Then
                                VisitKey = Tab_Uniq.Rows(0)("VSC_SLNOUNIQ")
                                Visitno = Tab_Uniq.Rows(0)("VISITNO")

                                Call New Cylaza.Sysatro.CAS.Domain.TheaterBLL().UpdateVisitInTheatBook(Request("Tbslno"), Session("HoCode"), Visitno, VisitKey, IP_NO)
                            End If
                        End If
                    End If

                ElseIf Not IsDBNull(dtTbNo.Rows(0)("PAT_TYPE")) Then
                    ' For a booking stored as outpatient, the inpatient check comes first, as in
                    ' the branch above.
                    If dtTbNo.Rows(0)("PAT_TYPE") = "O" Then
                        'If patient present as inpatient
                        Dim ipno As String = New Cylaza.Sysatro.CAS.Domain.PAssessmentBLL().GetPatientIPNo(Request("pt_no"), CStr(Session("HoCode")))
                        If ipno.Trim().Length > 0 Then
                            IP_NO = ipno
                            Call New Cylaza.Sysatro.CAS.Domain.TheaterBLL().UpdateVisitInTheatBook(Request("Tbslno"), Session("HoCode"), Visitno, VisitKey, IP_NO)
                        Else
                            'If patient is not present as inpatient
                            Dim visitKeyTab As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetVisitKeyWithDate(Request("pt_no"), dtTbNo.Rows(0)("TBD_DATE"))
                            If visitKeyTab.Rows.Count > 0 Then
                                Dim Tab_Uniq As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetUniqueVisitKey(visitKeyTab.Rows(0)("VSC_SLNO"), dtTbNo.Rows(0)("DO_CODE"))
                                If Tab_Uniq.Rows.Count > 0 Then
                                    ' The found visit is accepted only if it matches what the
                                    ' booking already holds: the booking's VSC_SLNOUNIQ must equal
                                    ' the unique key, and its IP_NO column must equal the visit
                                    ' number. On any mismatch Visitno and VisitKey stay empty.
                                    If Tab_Uniq.Rows(0)("VSC_SLNOUNIQ") = dtTbNo.Rows(0)("VSC_SLNOUNIQ") And Tab_Uniq.Rows(0)("VISITNO") = dtTbNo.Rows(0)("IP_NO") Then
                                        VisitKey = Tab_Uniq.Rows(0)("VSC_SLNOUNIQ")
                                        Visitno = Tab_Uniq.Rows(0)("VISITNO")

                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' For any PAT_TYPE other than "O", the IP number stored on the booking is
                        ' used as-is, with no lookup and no update.
                        IP_NO = dtTbNo.Rows(0)("IP_NO")
                    End If
                Else
                    ' Reached when the booking has IP_NO but no PAT_TYPE. It repeats the first
                    ' branch, except that the visit lookup gets Nothing instead of the booking
                    ' date.
                    Dim ipno As String = New Cylaza.Sysatro.CAS.Domain.PAssessmentBLL().GetPatientIPNo(Request("pt_no"), CStr(Session("HoCode")))
                    If ipno.Trim().Length > 0 Then
                        IP_NO = ipno
                        Call New Cylaza.Sysatro.CAS.Domain.TheaterBLL().UpdateVisitInTheatBook(Request("Tbslno"), Session("HoCode"), Visitno, VisitKey, IP_NO)
                    Else
                        Dim visitKeyTab As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetVisitKey(Request("pt_no"), Nothing)
                        If visitKeyTab.Rows.Count > 0 Then
                            Dim Tab_Uniq As DataTable = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetUniqueVisitKey(visitKeyTab.Rows(0)("VSC_SLNO"), dtTbNo.Rows(0)("DO_CODE"))
                            If Tab_Uniq.Rows.Count > 0 Then

                                VisitKey = Tab_Uniq.Rows(0)("VSC_SLNOUNIQ")
                                Visitno = Tab_Uniq.Rows(0)("VISITNO")

                                Call New Cylaza.Sysatro.CAS.Domain.TheaterBLL().UpdateVisitInTheatBook(Request("Tbslno"), Session("HoCode"), Visitno, VisitKey, IP_NO)
                            End If
                        End If
                    End If

                End If
            End If

            dtMenu = bllMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "TH", "E", "PM") 'ModuleCode - TH(theatre), AppCode - E (Doctor) , MenuGroupCode - PM(Patient Menu)
            Dim PrvMenuGroupId As Integer
            ' Group blocks are opened and closed whenever MenuGroupId differs from the previous
            ' row's, so a group's items appear together only when its rows arrive next to each
            ' other.
            For Each drMenu As DataRow In dtMenu.Select()
                ' PrvMenuGroupId starts at 0, so the first row always opens a group. The "> 0"
                ' test below means no closing tags are written before it.
                If PrvMenuGroupId <> drMenu("MenuGroupId") Then
                    If PrvMenuGroupId > 0 Then
                        strHtml.AppendLine("</article>")
                        strHtml.AppendLine("</div>")
                    End If
                    strHtml.AppendLine("<div class='divMenuGroup'>")
                    ' All group radios share the name 'accordion', so only one group is open at a
                    ' time. Each label is tied to its radio through the matching ac-<MenuGroupId>
                    ' id.
                    strHtml.AppendLine("<input id='ac-" & drMenu("MenuGroupId") & "' name='accordion' type='radio' />")
                    strHtml.AppendLine("<label class='GroupTitle' for='ac-" & drMenu("MenuGroupId") & "'>" & drMenu("MenuGroup") & "</label>")
                    strHtml.AppendLine("<article class='ac-medium'>")
                End If
                MenuUrl = drMenu("MenuUrl")
                ' A URL that already has a query string gets its @ placeholders filled only if
                ' "exturl" appears after position 0. It then continues with &Pt_No; a URL without
                ' "?" starts the query with ?Pt_No.
                If MenuUrl.IndexOf("?") > -1 Then
                    If MenuUrl.ToLower().IndexOf("exturl") > 0 Then
                        MenuUrl = MenuUrl.Replace("@admitdate", Request("ScheduleDate"))
                        MenuUrl = MenuUrl.Replace("@pt_no", Request("pt_no").Trim)
                        MenuUrl = MenuUrl.Replace("@docode", Request("DoCode").Trim).Trim
                        MenuUrl = MenuUrl.Replace("@ipno", Request("IpNo").Trim)
                        MenuUrl = MenuUrl.Replace("@usercode", Session("UserCode").ToString().Trim)
                        MenuUrl = MenuUrl.Replace("@username", Session("UserName").ToString().Trim)
                    End If
                    MenuUrl = MenuUrl & "&Pt_No=" & Request("pt_no").Trim()
                Else
                    MenuUrl = MenuUrl & "?Pt_No=" & Request("pt_no").Trim()
                End If
                If MenuUrl.ToLower().IndexOf("@docode") <= 0 Then
                    MenuUrl = MenuUrl & "&DoCode=" & Request("DoCode")
                End If
                MenuUrl = MenuUrl & "&Tbslno=" & Request("Tbslno").Trim()
                MenuUrl = MenuUrl & "&AdmitDate=" & Request("ScheduleDate").Trim()
                MenuUrl = MenuUrl.Replace("@docode", Request("DoCode").Trim).Trim
                If IP_NO.Trim.Length > 0 Then
                    MenuUrl = MenuUrl & "&OPIP=I"
                    MenuUrl = MenuUrl & "&IpNo=" & IP_NO.Trim()
                ElseIf (Visitno.Trim.Length > 0 And VisitKey.Trim.Length > 0) Then
                    MenuUrl = MenuUrl & "&OPIP=O"
                    If (Visitno.Trim.Length > 0) Then
                        MenuUrl = MenuUrl & "&VisitNo=" & Visitno.Trim()
                    End If
                    If (VisitKey.Trim.Length > 0) Then
                        MenuUrl = MenuUrl & "&VisitKey=" & VisitKey.Trim()
                    End If
                Else
                    MenuUrl = MenuUrl & "&OPIP=O"
                End If
                ' Only the URL is HTML-encoded into data-url; MenuId and MenuName go in as stored.
                ' Items whose final URL contains "exturl" after position 0 also get the ExtUrl
                ' class.
                strHtml.AppendLine("<div id='" & drMenu("MenuId") & "' data-url='" & HttpUtility.HtmlEncode(MenuUrl) & "' class='SMenu " & IIf(MenuUrl.ToLower().IndexOf("exturl") > 0, "ExtUrl", "") & "'>" & drMenu("MenuName") & "</div>")

                ' Remembered so that the next row can tell whether a new group starts.
                PrvMenuGroupId = drMenu("MenuGroupId")
            Next
            ' The notice shows only when no IP number, visit number or visit key was resolved.
            ' Otherwise it is hidden and, once the DOM is ready, the menu container is stretched
            ' to 92vh.
            If (Visitno.Trim.Length <= 0 And VisitKey.Trim.Length <= 0 And IP_NO.Trim.Length <= 0) Then
                DivBottomImage.Visible = True
                DivBottomImage.InnerText = " Patient has no OP/IP visit against booked doctor, please take a visit and continue. "
            Else
                DivBottomImage.Visible = False
                RunScript("$('#menuContainer').css('height','92vh');", True)
            End If
            ' Closes the group left open by the last row.
            If (PrvMenuGroupId > 0) Then
                strHtml.AppendLine("</article>")
                strHtml.AppendLine("</div>")
            End If
            ' With zero menu rows, the no-rights message replaces the menu; strHtml is empty in
            ' that case anyway.
            If dtMenu.Rows.Count > 0 Then
                menuContainer.InnerHtml = strHtml.ToString()
            Else
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>There is no menu available for you. You have no rights !<div>"
            End If
            Return True
        Catch ex As Exception
            Dim objfn As New GenFunction

            objfn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the patient header from the first GetPatientById row for pt_no: IDs, name, DOB, visit
    ''' date, sex and age, infection buttons, inpatient bed details, contact, insurance, address,
    ''' alert remarks, occupation and photo. It then opens panels according to the doctor's
    ''' settings. Exceptions are logged and swallowed, so labels set before a failure keep their
    ''' values and later ones keep their defaults.
    ''' </summary>
    Private Function LoadPatientInfo() As Boolean
        Dim bllPatient As New PatientBLL
        Dim dtPatientDetails As New DataTable
        Dim genF As GenFunction = New GenFunction
        Dim LabelText As String
        Dim bllSettings As New SettingsBLL
        Dim bllReference As New ReferenceBLL
        Dim hospitalSettings As HospitalSettingsDto = New HospitalSettingsDto()
        Try
            hospitalSettings = bllSettings.GetHospitalSettings()
            ' The HospitalTime session value is stored before the patient lookup, so it is set
            ' even when pt_no is empty.
            Session("HospitalTime") = hospitalSettings.NursesBackDateEditInHours

            Dim PtNumber As String = Request("pt_no")
            ' A missing pt_no makes .Length throw. The Catch below takes it, so no label is filled
            ' and the doctor-settings step is skipped.
            If PtNumber.Length > 0 Then
                ' Only the first row is read; an empty result makes Rows(0) throw into the Catch.
                dtPatientDetails = bllPatient.GetPatientById(PtNumber.Trim, "", "", "", "")
                lblPatientId.InnerText = CStr(dtPatientDetails.Rows(0)("PT_NO"))
                lblid.InnerText = CStr(dtPatientDetails.Rows(0)("PT_NO"))

                lblPatientName.InnerText = StrConv(CStr(dtPatientDetails.Rows(0)("PTC_PTNAME")), VbStrConv.ProperCase)
                lblname.InnerText = StrConv(CStr(dtPatientDetails.Rows(0)("PTC_PTNAME")), VbStrConv.ProperCase)

                ' When DOB is null, LabelText stays Nothing and both DOB labels are given Nothing.
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTD_DOB")) Then
                    LabelText = genF.GetDateString(dtPatientDetails.Rows(0)("PTD_DOB"), "dd/MM/yyyy")
                End If
                lblPatientDob.InnerText = LabelText
                If Not IsNothing(Request("ScheduleDate")) Then
                    If Request("ScheduleDate").Trim.Length > 0 Then
                        Dim visitDate As Date
                        ' ScheduleDate must parse with "dd/MM/yyyy hh:mm:ss tt" and is shown as
                        ' date only. An unparseable value throws, which skips every later step of
                        ' this method.
                        If Not genF.ConvertToDate(Request("ScheduleDate"), visitDate, "dd/MM/yyyy hh:mm:ss tt") Then
                            Throw New Exception("Invalid Schedule date " & Request("ScheduleDate") & "")
                        Else
                            lblVisitDate.InnerText = genF.GetDateString(visitDate, "dd/MM/yyyy")
                        End If
                    Else
                        lblVisitDate.InnerText = String.Empty
                    End If
                Else
                    lblVisitDate.InnerText = String.Empty
                End If
                ' This compares the separate VisitDate parameter as text with today's date in
                ' dd/MM/yyyy. Any mismatch, a missing VisitDate included, turns the visit box red
                ' with a "Back Date Visit" tooltip; the scripts already wrap themselves in
                ' document.ready.
                If (Request("VisitDate") <> genF.GetDateString(Date.Today, "dd/MM/yyyy")) Then
                    RunScript(" $(document).ready(function () {$('#divVisitInfo').css('background-color', 'rgb(245, 11, 11)');});", False)
                    RunScript(" $(document).ready(function () {$('#divVisitInfo').attr('title', 'Back Date Visit');});", False)
                End If
                lbldob.InnerText = LabelText
                LabelText = ""
                ' LabelText is reset first so the age text starts from the sex. "O" and every
                ' unknown code both map to "Other".
                Select Case dtPatientDetails.Rows(0)("PTC_SEX")
                    Case "M"
                        LabelText = "Male"
                    Case "F"
                        LabelText = "Female"
                    Case "T"
                        LabelText = "Transgender"
                    Case "O"
                        LabelText = "Other"
                    Case Else
                        LabelText = "Other"
                End Select

                ' Because the sex text is never empty, the separators are always added. For
                ' example, sex M, 34 years, 2 months and 0 days gives "Male/ 34Y 2M".
                If dtPatientDetails.Rows(0)("PTN_YEARAGE") > 0 Then
                    If LabelText <> "" Then
                        LabelText &= "/ "
                    End If
                    LabelText &= dtPatientDetails.Rows(0)("PTN_YEARAGE") & "Y"
                End If
                If dtPatientDetails.Rows(0)("PTN_MONTHAGE") > 0 Then
                    If LabelText <> "" Then
                        LabelText &= " "
                    End If
                    LabelText &= dtPatientDetails.Rows(0)("PTN_MONTHAGE") & "M"
                End If
                If dtPatientDetails.Rows(0)("PTN_DAYAGE") > 0 Then
                    If LabelText <> "" Then
                        LabelText &= " "
                    End If
                    LabelText &= dtPatientDetails.Rows(0)("PTN_DAYAGE") & "D"
                End If
                Dim PatInfection As String
                ' A status of "CN" shows only the contagious button and "VL" only the vulnerable
                ' one. Any other value leaves both buttons as the markup sets them.
                PatInfection = bllReference.CheckInfectionStatus(Request("Pt_no"))
                If PatInfection = "CN" Then
                    btnContagious.Visible = True
                    btnVulnerble.Visible = False
                ElseIf PatInfection = "VL" Then
                    btnVulnerble.Visible = True
                    btnContagious.Visible = False
                End If
                ' If IpNo is absent, the inpatient labels are untouched; if it is blank, they are
                ' hidden. A non-blank value is shown HTML-encoded, and bed, room type and nursing
                ' station come from the first GetInPatientInfo row when there is one.
                If Not IsNothing(Request("IpNo")) Then
                    If Request("IpNo").Trim.Length > 0 Then
                        lblIPNumber.InnerHtml = "IP# : <span class='lblData'>" & HttpUtility.HtmlEncode(Request("IpNo").Trim) & "</span>"
                        Dim dtInPatInfo As DataTable = New Cylaza.Sysatro.CAS.Domain.InPatientBLL().GetInPatientInfo(Request("IpNo").Trim)
                        If Not IsNothing(dtInPatInfo) Then
                            If dtInPatInfo.Rows.Count > 0 Then
                                lblBedNumber.InnerHtml = "Bed#: <b><span class='lblData'>" & dtInPatInfo.Rows(0)("BedNo").ToString() & " </b></span>"
                                lblRoomType.InnerHtml = " - <span class='lblData'>" & dtInPatInfo.Rows(0)("RoomType").ToString() & "</span>"
                                lblNursingStation.InnerHtml = "NS: <b><span class='lblData'>" & dtInPatInfo.Rows(0)("NursingStation").ToString() & "</b></span>"
                            End If
                        End If
                    Else
                        lblBedNumber.Style.Add("display", "none")
                        lblIPNumber.Style.Add("display", "none")
                        lblRoomType.Style.Add("display", "none")
                        lblNursingStation.Style.Add("display", "none")
                    End If
                End If
                ' The sex and age text built above is set here, after the inpatient block.
                lblPatientAge.InnerText = LabelText
                lblAge.InnerText = LabelText

                'CONTACT NO
                lblPatientContact.InnerText = IIf(IsDBNull(dtPatientDetails.Rows(0)("PTC_MOBILE")), "", "Contacts : " & dtPatientDetails.Rows(0)("PTC_MOBILE"))
                ' Null contact or insurance fields give empty labels instead of text with DBNull
                ' in it.
                lblpatientInsurance.InnerText = IIf(IsDBNull(dtPatientDetails.Rows(0)("PTC_INSURANCECOMPANY")), "", dtPatientDetails.Rows(0)("PTC_INSURANCECOMPANY"))

                ' Each non-null address part is followed by ", ". Trim drops the final space and
                ' Substring drops the final comma, so parts "A1" and "P1" give "A1, P1, " and then
                ' "A1, P1", which is then proper-cased.
                LabelText = ""
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTC_LOADD1")) Then
                    LabelText = dtPatientDetails.Rows(0)("PTC_LOADD1") & ", "
                End If
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTC_LOADD2")) Then
                    LabelText = LabelText & dtPatientDetails.Rows(0)("PTC_LOADD2") & ", "
                End If
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTC_LOADD3")) Then
                    LabelText = LabelText & dtPatientDetails.Rows(0)("PTC_LOADD3") & ", "
                End If
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTC_LOADD4")) Then
                    LabelText = LabelText & dtPatientDetails.Rows(0)("PTC_LOADD4") & ", "
                End If
                If Not IsDBNull(dtPatientDetails.Rows(0)("PTC_LOPIN")) Then
                    LabelText = LabelText & dtPatientDetails.Rows(0)("PTC_LOPIN") & ", "
                End If
                LabelText = LabelText.Trim()
                If LabelText.Length > 0 Then
                    LabelText = StrConv(LabelText.Substring(0, LabelText.Length - 1), VbStrConv.ProperCase)
                End If
                lblPatientAddress.InnerText = LabelText
                ' The remarks panel is hidden by default and shown only when PtAlertRemarks is not
                ' null.
                DivRemarks.Style("display") = "none"
                If Not IsDBNull(dtPatientDetails.Rows(0)("PtAlertRemarks")) Then
                    txtRemarks.InnerText = StrConv(dtPatientDetails.Rows(0)("PtAlertRemarks"), VbStrConv.ProperCase)
                    DivRemarks.Style("display") = "block"
                Else
                    txtRemarks.InnerText = ""
                    DivRemarks.Style("display") = "none"
                End If
                ' The occupation label is hidden when OCCUPATION is null.
                If Not IsDBNull(dtPatientDetails.Rows(0)("OCCUPATION")) Then
                    lblPatientOccupation.Visible = True
                    lblPatientOccupation.InnerText = StrConv(dtPatientDetails.Rows(0)("OCCUPATION"), VbStrConv.ProperCase)
                Else
                    lblPatientOccupation.InnerText = " "
                    lblPatientOccupation.Visible = False
                End If

                If Not IsDBNull(dtPatientDetails.Rows(0)("PatientPhoto")) Then
                    ' The photo source joins WebImagePath, a backslash-separated PatientPhoto
                    ' folder and the stored file name. With a null photo the image keeps its
                    ' markup source.
                    imgPhoto.Src = hospitalSettings.WebImagePath & "\PatientPhoto\" & dtPatientDetails.Rows(0)("PatientPhoto")
                End If

            End If

            ' This runs even when pt_no is empty and uses the session DoCode, not the request one.
            ' FixedConsultPanel 1 pins the dialog title panel, 2 pins the patient info panel and 3
            ' pins both, by clicking their images once ready. Any other value pins nothing.
            Dim doctorSettings = bllSettings.GetDoctorSettings(Session("DoCode"))
            Select Case doctorSettings.FixedConsultPanel
                Case 1
                    RunScript("$('img','#DivDialogTitle').click();", True)
                Case 2
                    RunScript("$('img','#divPinPatientInfo').click();", True)
                Case 3
                    RunScript("$('img','#DivDialogTitle').click();$('img','#divPinPatientInfo').click();", True)
            End Select
        Catch ex As Exception
            genF.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function
    ''' <summary>
    ''' Lists drug ("D") and non-drug ("X") allergies for pt_no in one numbered table under a title
    ''' with the combined count. The block is hidden when there are none. Errors are logged and
    ''' False is returned.
    ''' </summary>
    Private Function LoadAllergies() As Boolean
        Dim bllAllergy As New Cylaza.Sysatro.CAS.Domain.AllergiesBLL
        Dim dtDrugAllergy As New DataTable
        Dim dtNonDrgAllergy As DataTable
        Dim drDrugAllergy As DataRow
        Dim drNonDrgAllergy As DataRow
        Dim AllergyText As String = ""
        Dim strHtml As New StringBuilder
        Try
            Dim intCount As Integer = 0
            Dim PtNumber As String = Request("pt_no")
            If PtNumber.Length > 0 Then
                dtDrugAllergy = bllAllergy.RetrieveAsDt(PtNumber, 50, "D")
                dtNonDrgAllergy = bllAllergy.RetrieveAsDt(PtNumber, 50, "X")
                ' The title count adds both tables, so it matches the last row number written
                ' below.
                strHtml.Append("<h1 class='AllergyTitle'>Allergies ( " & (dtDrugAllergy.Rows.Count + dtNonDrgAllergy.Rows.Count) & " Nos. )</h1>")
                strHtml.Append("<div  style='max-height:190px;overflow:auto;margin-top:5px;'>")
                strHtml.Append("<table style='width:100%'>")
                For Each drDrugAllergy In dtDrugAllergy.Select()
                    If AllergyText.Length > 0 Then
                        AllergyText &= "<br/>"
                    End If
                    ' intCount runs on across both loops, so two drug rows and one non-drug row
                    ' are numbered 1, 2 and 3.
                    intCount += 1
                    strHtml.Append("<tr>")
                    strHtml.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & intCount & ".")
                    strHtml.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>")
                    ' The generic name gets the medicine item in brackets when it is not null. The
                    ' text is proper-cased before HTML encoding.
                    strHtml.Append(HttpUtility.HtmlEncode(StrConv(drDrugAllergy("GenericName") & IIf(IsDBNull(drDrugAllergy("MedicineItem")), "", " (" & drDrugAllergy("MedicineItem") & ") "), VbStrConv.ProperCase)))
                    strHtml.Append("</td></tr>")
                Next
                For Each drNonDrgAllergy In dtNonDrgAllergy.Select()
                    If AllergyText.Length > 0 Then
                        AllergyText &= "<br/>"
                    End If
                    intCount += 1
                    strHtml.Append("<tr>")
                    strHtml.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & intCount & ".")
                    strHtml.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>")
                    ' Non-drug rows always show the allergy type followed by OTHERALLERGY in
                    ' brackets.
                    strHtml.Append(HttpUtility.HtmlEncode(StrConv(drNonDrgAllergy("ALGYTYPE") & " (" & drNonDrgAllergy("OTHERALLERGY") & ") ", VbStrConv.ProperCase)))
                    strHtml.Append("</td></tr>")
                Next
                strHtml.Append("</table>")
                strHtml.Append("</div>")
                DivAlergy.InnerHtml = strHtml.ToString()
                ' The HTML is assigned even when empty, but the block is shown only when at least
                ' one row was written.
                If intCount > 0 Then
                    DivAlergy.Visible = True
                Else
                    DivAlergy.Visible = False
                End If
            End If
        Catch ex As Exception
            Dim objfn As New GenFunction
            objfn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

#End Region

#Region "Page Events"

    ''' <summary>
    ''' Everything runs only on the first request, not on postbacks. CheckSession runs before any
    ''' data is read, and a non-empty ou_code replaces the session OutletCode. The four loaders run
    ''' in this order and their results are ignored. The first three log their own errors, so a
    ''' failure there does not stop the rest; LoadPrimaryDetails has no Catch of its own.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim objFn As New GenFunction
            objFn.CheckSession()

            If Len(Request("ou_code")) > 0 Then
                Session("OutletCode") = Request("ou_code")
            End If

            LoadMenu()
            LoadPatientInfo()
            LoadAllergies()
            LoadPrimaryDetails()
        End If
    End Sub

    ''' <summary>
    ''' When addScriptTag is True, the script is wrapped in document.ready;
    ''' RegisterClientScriptBlock adds the script tags itself. The key joins a timestamp with a Rnd
    ''' value, so blocks registered in the same second get different keys and are not collapsed into
    ''' one.
    ''' </summary>
    Private Sub RunScript(Script As String, Optional addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
#End Region
    ''' <summary>
    ''' Renders the booking summary for Tbslno: surgery, chief surgeon, theatre and scheduled time.
    ''' It then sets the emergency icon, the assessment text and the approval text from the
    ''' booking's status row.
    ''' </summary>
    Sub LoadPrimaryDetails()
        Dim dtPatientBooking As DataTable
        Dim dtStatusInfo As DataTable
        Dim bllTheater As TheaterBLL = New TheaterBLL()
        Dim strCriteria As String
        Dim strHtml As StringBuilder = New StringBuilder()
        ' The criteria fragment matches THEATBOOK.TB_SLNO with the quotes doubled, and ends with
        ' "and " as GetBookingList receives it.
        strCriteria = "  THEATBOOK.TB_SLNO='" + Replace(Trim(Request("Tbslno")), "'", "''") + "' and "
        dtPatientBooking = bllTheater.GetBookingList(Nothing, Nothing, strCriteria, Trim(Session("HoCode")))
        If dtPatientBooking.Rows.Count > 0 Then
            strHtml.AppendLine("<table class='surgdtl CommonTable' cellpadding='2'>")
            Dim SurgeryName As String

            ' Names from GetMultipleSurName come first. Only when that returns "" is the booking's
            ' Surgery column used, proper-cased; with neither, the surgery row is omitted.
            SurgeryName = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetMultipleSurName(dtPatientBooking.Rows(0)("tb_slno").ToString())
            If SurgeryName = "" AndAlso Not IsDBNull(dtPatientBooking.Rows(0)("Surgery")) Then
                SurgeryName = StrConv(dtPatientBooking.Rows(0)("Surgery"), VbStrConv.ProperCase)
            End If
            If SurgeryName <> "" Then
                strHtml.AppendLine("<tr>")
                strHtml.AppendLine("<td colspan='3' style='white-space:normal;word-break: break-word;'><b>")
                strHtml.AppendLine(SurgeryName)
                strHtml.AppendLine("</b></td>")
                strHtml.AppendLine("</tr>")
            End If
            If Not IsDBNull(dtPatientBooking.Rows(0)("SurgonName")) Then
                strHtml.AppendLine("<tr>")
                strHtml.AppendLine("<td colspan='3'>Chief ")
                ' Each comma in the surgeon list becomes a line break, so every surgeon appears on
                ' its own line.
                strHtml.AppendLine(StrConv(dtPatientBooking.Rows(0)("SurgonName").ToString(), VbStrConv.ProperCase).Replace(",", "<br />"))
                strHtml.AppendLine("</td>")
                strHtml.AppendLine("</tr>")
            End If
            If Not IsDBNull(dtPatientBooking.Rows(0)("TheatreName")) Then
                strHtml.AppendLine("<tr>")
                strHtml.AppendLine("<td colspan='3'>")
                strHtml.AppendLine(StrConv(dtPatientBooking.Rows(0)("TheatreName").ToString(), VbStrConv.ProperCase))
                strHtml.AppendLine("</td>")
                strHtml.AppendLine("</tr>")
            End If
            If Not IsDBNull(dtPatientBooking.Rows(0)("ScheduledTime")) Then
                strHtml.AppendLine("<tr>")
                strHtml.AppendLine("<td style='white-space:nowrap;' colspan='3'>Time: ")
                ' ScheduledTime is shown with date and 12-hour time, for example in the form
                ' dd/MM/yyyy hh:mm tt.
                strHtml.AppendLine(New GenFunction().GetDateString(CDate(dtPatientBooking.Rows(0)("ScheduledTime")), "dd/MM/yyyy hh:mm tt"))
                strHtml.AppendLine("</td>")
                strHtml.AppendLine("</tr>")
            End If
            strHtml.AppendLine("</table>")
        End If
        ' This is assigned even when no booking row exists, which clears the label.
        lblSurgoryName.InnerHtml = strHtml.ToString()
        dtStatusInfo = bllTheater.GetStatusInfoByTbSlno(Trim(Request("Tbslno")))
        ' With no status row, the whole info block is hidden instead.
        If Not IsNothing(dtStatusInfo) And dtStatusInfo.Rows.Count > 0 Then
            If dtStatusInfo.Rows(0)("TBC_EMERGENCY") = "Y" Then
                imgEmergency.Visible = True
            Else
                imgEmergency.Visible = False
            End If
            ' The assessment text is shown only when assessment is enabled ("Y"). Status codes
            ' other than P, C and X leave the label text as it was.
            If bllTheater.GetAssessmentEnabled() = "Y" Then
                If dtStatusInfo.Rows(0)("SRC_ASSESSTATUS") = "P" Then
                    lblAssessment.InnerText = "Assessment Pending"
                ElseIf dtStatusInfo.Rows(0)("SRC_ASSESSTATUS") = "C" Then
                    lblAssessment.InnerText = "Assessment Completed"
                ElseIf dtStatusInfo.Rows(0)("SRC_ASSESSTATUS") = "X" Then
                    lblAssessment.InnerText = "Assessment Cancelled"
                End If
            Else
                lblAssessment.Visible = False
            End If
            Dim dtApproval As DataTable = bllTheater.GetApprovalEnabled()
            If Not IsNothing(dtApproval) And dtApproval.Rows.Count > 0 Then
                ' The approval status is shown when any one of the five approval-required flags is
                ' "Y". N, P and F map to the three texts, and other codes leave the label
                ' unchanged; an empty settings table leaves lblApproval untouched.
                If (dtApproval.Rows(0)("MHC_SURGEONAPROVALREQD") = "Y" Or dtApproval.Rows(0)("MHC_ANAESTHAPROVALREQD") = "Y" Or dtApproval.Rows(0)("MHC_EQUIPMENTAPROVALREQD") = "Y" Or dtApproval.Rows(0)("MHC_SCRUPNSAPROVALREQD") = "Y" Or dtApproval.Rows(0)("MHC_CIRCULNSAPROVALREQD") = "Y") Then
                    If dtStatusInfo.Rows(0)("TBC_RESAPPROVSTATUS") = "N" Then
                        lblApproval.InnerText = "Not Approved"
                    ElseIf dtStatusInfo.Rows(0)("TBC_RESAPPROVSTATUS") = "P" Then
                        lblApproval.InnerText = "Partially Approved"
                    ElseIf dtStatusInfo.Rows(0)("TBC_RESAPPROVSTATUS") = "F" Then
                        lblApproval.InnerText = "Fully Approved"
                    End If
                Else
                    lblApproval.Visible = False
                End If
            End If
        Else
            DivInfo.Visible = False
        End If

    End Sub
End Class
