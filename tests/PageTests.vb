''' <summary>
''' The page as a user runs it: signed in through the stand-in, opened over HTTP on the rows of
''' Rows.sql, read as HTML. app.sh test starts MariaDB, fastcgi-mono-server4 and nginx first.
''' </summary>
<TestFixture>
Public Class PageTests
    ''' <summary>
    ''' Base address of the running site; every test fails unless the page is served there.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080"
    ''' <summary>
    ''' Appended to most queries; the page reads ScheduleDate with a time and VisitDate as a date
    ''' only, and a ScheduleDate in another layout is logged instead of shown.
    ''' </summary>
    Private Const Schedule As String = "&ScheduleDate=01/12/2026 10:30:00 AM&VisitDate=01/12/2026"
    ''' <summary>Booking TB1 of the admitted patient P1.</summary>
    Private Const Tb1 As String = "pt_no=P1&Tbslno=TB1&DoCode=D1&IpNo=IP1" & Schedule

    ''' <summary>
    ''' Four folders up from the test output folder to the site's App_Data error log, the file the
    ''' log assertions read; it must be the one the site writes to.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "src", "App_Data", "ErrorLog.txt"))

    ''' <summary>Signs userCode in through the stand-in, then opens the page with the query.</summary>
    Private Shared Function Open(userCode As String, query As String) As String
        ' A fresh cookie container per call carries the session cookie from the sign-in request to
        ' the page request and keeps sessions of different calls apart.
        Using client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
            ' The sign-in handler copies these values into the session; UserCode decides which
            ' menu rights apply, HoCode the hospital.
            client.GetStringAsync(Site & "/Login.aspx?HoCode=H1&UserName=User&DoCode=D1&UserCode=" & userCode).Wait()
            ' Result blocks until the body is read; a status other than success makes
            ' GetStringAsync throw, so a failed page fails the test.
            Return client.GetStringAsync(Site & "/Theatre/TheatreMenu.aspx?" & query).Result
        End Using
    End Function

    Private Shared Function LogText() As String
        ' A missing log counts as empty, so the Contains checks fail instead of throwing.
        Return If(File.Exists(LogFile), File.ReadAllText(LogFile), "")
    End Function

    <Test>
    Public Sub J1_WithoutSignInTheBrowserIsSentToTheSignInPage()
        ' Redirects are not followed so the 302 itself is seen, and no sign-in request comes
        ' first, so the session has no UserCode.
        Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            Dim response As HttpResponseMessage = client.GetAsync(Site & "/Theatre/TheatreMenu.aspx?" & Tb1).Result
            Assert.That(CInt(response.StatusCode), [Is].EqualTo(302))
            ' Response.Redirect turns "~/Login.aspx" into a site path, so only its end is checked.
            Assert.That(response.Headers.Location.ToString(), Does.EndWith("/Login.aspx"))
        End Using
        ' The same query after sign-in renders the menu, so the redirect above came from the
        ' missing sign-in and not from the query.
        Assert.That(Open("U1", Tb1), Does.Contain("id=""menuContainer"""))
    End Sub

    <Test>
    Public Sub J2_MenuGroupsAndItemsOfTheUsersRightsCarryThePatientAndVisit()
        Dim html As String = Open("U1", Tb1)
        ' Groups are numbered ac-1, ac-2 in the order the rows come, Assessment before Orders.
        Assert.That(html, Does.Contain("<label class='GroupTitle' for='ac-1'>Assessment</label>"))
        Assert.That(html, Does.Contain("<label class='GroupTitle' for='ac-2'>Orders</label>"))
        Assert.That(html, Does.Contain("<div id='M1' data-url='../Theatre/PreOp.aspx?Pt_No=P1&amp;DoCode=D1&amp;Tbslno=TB1&amp;AdmitDate=01/12/2026 10:30:00 AM&amp;OPIP=I&amp;IpNo=IP1' class='SMenu '>Pre-op Assessment</div>"))
        Assert.That(html, Does.Contain("data-url='../Theatre/Consent.aspx?Mode=N&amp;Pt_No=P1&amp;"))
        ' A menu the user holds no rights to is left out of the page.
        Assert.That(html, Does.Not.Contain("Nurse Chart"))
    End Sub

    <Test>
    Public Sub J2_ExtUrlPlaceholdersAreReplacedAndTheItemOpensInANewWindow()
        Dim html As String = Open("U1", Tb1)
        ' The ExtUrl item's placeholders are filled with patient, doctor, IP number, user code,
        ' user name and schedule value, and the usual patient query follows them.
        Assert.That(html, Does.Contain("data-url='http://lab.example/view?exturl=1&amp;pid=P1&amp;doc=D1&amp;ip=IP1&amp;user=U1&amp;name=User&amp;from=01/12/2026 10:30:00 AM&amp;Pt_No=P1&amp;DoCode=D1&amp;"))
        ' The ExtUrl class is what marks the item to open in a new window.
        Assert.That(html, Does.Contain("class='SMenu ExtUrl'>Lab Viewer</div>"))
    End Sub

    <Test>
    Public Sub J2_AUserWithoutRightsHasNoMenu()
        Dim html As String = Open("U3", Tb1)
        ' U3 has no rights rows, so the message replaces every menu item.
        Assert.That(html, Does.Contain("There is no menu available for you. You have no rights !"))
        Assert.That(html, Does.Not.Contain("class='SMenu"))
    End Sub

    <Test>
    Public Sub J3_ABookingOfAnAdmittedPatientIsLinkedToTheAdmission()
        Open("U1", Tb1)
        Assert.That(DomainTests.Booking("TB1"), [Is].EqualTo("IP1|I|"))
    End Sub

    <Test>
    Public Sub J3_ABookingWithoutAdmissionIsLinkedToTheOpVisitWithTheBookedDoctor()
        Dim html As String = Open("U1", "pt_no=P2&Tbslno=TB2&DoCode=D1&IpNo=" & Schedule)
        ' With an empty IpNo the booking is linked to the OP visit: number V2, type O, key 12.
        Assert.That(DomainTests.Booking("TB2"), [Is].EqualTo("V2|O|12"))
        ' The same visit number and key close each item URL.
        Assert.That(html, Does.Contain("&amp;OPIP=O&amp;VisitNo=V2&amp;VisitKey=12'"))
        Assert.That(html, Does.Contain("<b>Rescheduled</b>"))
        Assert.That(html, Does.Not.Contain("Patient has no OP/IP visit"))
    End Sub

    <Test>
    Public Sub J3_APatientWithNoVisitIsAskedToTakeOne()
        Dim html As String = Open("U1", "pt_no=P3&Tbslno=TB3&DoCode=D1&IpNo=" & Schedule)
        ' P3 has no visit with the booked doctor, so the page asks for one.
        Assert.That(html, Does.Contain("Patient has no OP/IP visit against booked doctor, please take a visit and continue."))
        ' Without a visit the URL stops after OPIP=O, with no VisitNo or VisitKey.
        Assert.That(html, Does.Contain("&amp;OPIP=O' class"))
        ' TB3 stays unlinked, all three columns empty.
        Assert.That(DomainTests.Booking("TB3"), [Is].EqualTo("||"))
    End Sub

    <Test>
    Public Sub J4_ThePatientPanelShowsThePatientAndTheAdmission()
        Dim html As String = Open("U1", Tb1)
        Assert.That(html, Does.Contain("<div id=""lblPatientName"" class=""RedRBCurveBox"">John Smith</div>"))
        ' Sex and then the age in years and months; a patient aged in days shows only days, as the
        ' P3 test does.
        Assert.That(html, Does.Contain("margin-bottom: 5px;"">Male/ 45Y 2M</div>"))
        Assert.That(html, Does.Contain(">Contacts : 9876543210</div>"))
        Assert.That(html, Does.Contain(">star health</div>"))
        Assert.That(html, Does.Contain(">House 4, Main Road, Kochi, 682001</div>"))
        Assert.That(html, Does.Contain("padding: 5px;"">Teacher</div>"))
        Assert.That(html, Does.Contain(">Diabetic</textarea>"))
        Assert.That(html, Does.Contain("<img src=""../Img\PatientPhoto\p1.png"" id=""imgPhoto"""))
        Assert.That(html, Does.Contain("IP# : <span class='lblData'>IP1</span>"))
        Assert.That(html, Does.Contain("Bed#: <b><span class='lblData'>B12 </b></span>"))
        Assert.That(html, Does.Contain(" - <span class='lblData'>Deluxe</span>"))
        Assert.That(html, Does.Contain("NS: <b><span class='lblData'>NS 3</b></span>"))
        ' P1's infection status renders the contagious button and not the vulnerable one; P3 gets
        ' the vulnerable one.
        Assert.That(html, Does.Contain("id=""btnContagious"""))
        Assert.That(html, Does.Not.Contain("id=""btnVulnerble"""))
        ' The visit date is shown as given in the query.
        Assert.That(html, Does.Contain("<label id=""lblVisitDate"">01/12/2026</label>"))
        ' A visit date before today titles the visit Back Date Visit.
        Assert.That(html, Does.Contain("$('#divVisitInfo').attr('title', 'Back Date Visit')"))
        Assert.That(html, Does.Contain("$('img','#DivDialogTitle').click();"))
    End Sub

    <Test>
    Public Sub J4_WithoutIpNoTheAdmissionIsHiddenAndTodaysVisitIsNoBackDate()
        ' Today in the same dd/MM/yyyy layout with the invariant culture, so the page reads it and
        ' sees no back date.
        Dim today As String = Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        Dim html As String = Open("U1", "pt_no=P3&Tbslno=TB3&DoCode=D1&IpNo=&ScheduleDate=01/12/2026 10:30:00 AM&VisitDate=" & today)
        ' Without IpNo the IP block is still written, but hidden with display:none.
        Assert.That(html, Does.Contain("<div id=""lblIPNumber"" class=""PSub"" style=""display:none;"">"))
        Assert.That(html, Does.Contain("id=""btnVulnerble"""))
        Assert.That(html, Does.Contain("margin-bottom: 5px;"">Male 12D</div>"))
        Assert.That(html, Does.Not.Contain("Back Date Visit"))
    End Sub

    <Test>
    Public Sub J4_AScheduleDateInAnotherFormatIsLoggedNotShown()
        ' An ISO-layout ScheduleDate does not fit the exact format the page expects.
        Dim html As String = Open("U1", "pt_no=P1&Tbslno=TB1&DoCode=D1&IpNo=IP1&ScheduleDate=2026-12-01&VisitDate=01/12/2026")
        ' \s* lets the empty label hold whitespace.
        Assert.That(html, Does.Match("<label id=""lblVisitDate"">\s*</label>"))
        ' The log keeps the raw value that failed, and the page still renders.
        Assert.That(LogText(), Does.Contain("Exception: Invalid Schedule date 2026-12-01"))
    End Sub

    <Test>
    Public Sub J5_AllergiesAreNumberedDrugsFirst()
        Dim html As String = Open("U1", Tb1)
        ' The count adds drug and other allergies: two of type D and one of type X for P1 make 3.
        Assert.That(html, Does.Contain("<h1 class='AllergyTitle'>Allergies ( 3 Nos. )</h1>"))
        ' The drug row shows the stored lower-case generic name with a capital first letter and
        ' the item in parentheses.
        Assert.That(html, Does.Contain("color:gray'>1.</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>Penicillin (Amoxil 500) </td>"))
        ' A drug row without a parenthesised part shows the name alone.
        Assert.That(html, Does.Contain("color:gray'>2.</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>Aspirin</td>"))
        ' Other allergies show the type and then the text in parentheses, with & encoded.
        Assert.That(html, Does.Contain("color:gray'>3.</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>Food (Peanuts &amp; Cashews) </td>"))
    End Sub

    <Test>
    Public Sub J5_APatientWithoutAllergiesHasNoAllergyPanel()
        Dim html As String = Open("U1", "pt_no=P2&Tbslno=TB2&DoCode=D1&IpNo=" & Schedule)
        ' P2 has no allergies, so the allergy panel is left out.
        Assert.That(html, Does.Not.Contain("id=""DivAlergy"""))
        ' The remarks block is written but hidden.
        Assert.That(html, Does.Contain("id=""DivRemarks"" style=""width: 100%;display:none;"""))
    End Sub

    <Test>
    Public Sub J6_SurgeryDetailsAndStatusOfTheBooking()
        Dim html As String = Open("U1", Tb1)
        ' Two surgeries are joined with ", " in alphabetical order, in the case they are stored.
        Assert.That(html, Does.Contain("<b>" & vbLf & "appendectomy, hernia repair" & vbLf & "</b>"))
        Assert.That(html, Does.Contain("Chief " & vbLf & "Ravi Kumar" & vbLf))
        Assert.That(html, Does.Contain(vbLf & "Main Theatre" & vbLf))
        ' The time is shown without seconds.
        Assert.That(html, Does.Contain("Time: " & vbLf & "01/12/2026 10:30 AM" & vbLf))
        Assert.That(html, Does.Contain("id=""imgEmergency"""))
        Assert.That(html, Does.Contain(">Assessment Completed</label>"))
        ' TB1 is an emergency, its assessment is done and only part of its approvals are given.
        Assert.That(html, Does.Contain(">Partially Approved</label>"))
    End Sub

    <Test>
    Public Sub J6_OneSurgeryIsTheBookedOneAndTheStatusLabelsFollowTheBooking()
        Dim html As String = Open("U1", "pt_no=P2&Tbslno=TB2&DoCode=D1&IpNo=" & Schedule)
        ' With one surgery the booked surgery's name is shown in its own case.
        Assert.That(html, Does.Contain("<b>" & vbLf & "Hernia Repair" & vbLf & "</b>"))
        Assert.That(html, Does.Not.Contain("id=""imgEmergency"""))
        Assert.That(html, Does.Contain(">Assessment Pending</label>"))
        Assert.That(html, Does.Contain(">Fully Approved</label>"))
    End Sub

    <Test>
    Public Sub J6_StatusLabelsAreHiddenWhenAssessmentAndApprovalAreOff()
        ' Changes the shared settings row; the Finally puts both flags back to Y so later tests
        ' see them on.
        DomainTests.Run("UPDATE HOSPITALSETTINGS SET MHC_ASSESSMENTENABLED = 'N', MHC_SURGEONAPROVALREQD = 'N'")
        Try
            Dim html As String = Open("U1", Tb1)
            Assert.That(html, Does.Not.Contain("id=""lblAssessment"""))
            Assert.That(html, Does.Not.Contain("id=""lblApproval"""))
            ' The emergency icon does not depend on these settings.
            Assert.That(html, Does.Contain("id=""imgEmergency"""))
        Finally
            DomainTests.Run("UPDATE HOSPITALSETTINGS SET MHC_ASSESSMENTENABLED = 'Y', MHC_SURGEONAPROVALREQD = 'Y'")
        End Try
    End Sub

    <Test>
    Public Sub J7_AFailureIsLoggedAndTheRestOfThePageRenders()
        ' P404 has no patient row, so loading the patient fails.
        Dim html As String = Open("U1", "pt_no=P404&Tbslno=TB1&DoCode=D1&IpNo=IP1" & Schedule)
        ' The log entry names the failing method and the request path with its query.
        Assert.That(LogText(), Does.Contain("Method : LoadPatientInfo , Exception: ").And.Contain("Exception Path : /Theatre/TheatreMenu.aspx?pt_no=P404&"))
        ' The menu and status parts still render after the failure.
        Assert.That(html, Does.Contain("class='SMenu '>Pre-op Assessment</div>"))
        Assert.That(html, Does.Contain(">Assessment Completed</label>"))
        ' Ending with the closing html tag shows the response was not cut short.
        Assert.That(html, Does.EndWith("</html>" & vbCrLf))
    End Sub

    <Test>
    Public Sub PtNoIsWrittenHtmlEncodedInTheHead()
        ' %22%27 decode to a double and a single quote in pt_no.
        Dim html As String = Open("U1", "pt_no=P1%22%27&Tbslno=TB1&DoCode=D1&IpNo=IP1" & Schedule)
        ' The head writes them encoded as &quot; and &#39; in both the title and the meta tag.
        Assert.That(html, Does.Contain("<title>Theatre Menu P1&quot;&#39;</title>"))
        Assert.That(html, Does.Contain("<meta name=""PatientNo"" content=""P1&quot;&#39;"" />"))
    End Sub
End Class
