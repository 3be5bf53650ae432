''' <summary>
''' The Domain rules that the page's own tests cannot show, on the rows of Rows.sql.
''' </summary>
<TestFixture>
Public Class DomainTests

    <Test>
    Public Sub VisitKeyTakesTheLatestVisitOnOrBeforeTheDayAndWithDateOnlyThatDay()
        Dim theater As New TheaterBLL
        ' A time on a later day still returns visit 2, the latest one on or before that day.
        Assert.That(theater.GetVisitKey("P2", #11/25/2026 8:00:00 AM#).Rows(0)("VSC_SLNO"), [Is].EqualTo(2))
        ' On visit 2's own day the hour given plays no part, since DATE() drops the time on both
        ' sides of the comparison.
        Assert.That(theater.GetVisitKey("P2", #11/20/2026 7:00:00 AM#).Rows(0)("VSC_SLNO"), [Is].EqualTo(2))
        ' Nothing adds no date filter, so the latest visit of any day wins: number 3, which lies
        ' after both days above.
        Assert.That(theater.GetVisitKey("P2", Nothing).Rows(0)("VSC_SLNO"), [Is].EqualTo(3))
        ' A day before every visit of P2 gives an empty table, not an error.
        Assert.That(theater.GetVisitKey("P2", #10/1/2026#).Rows.Count, [Is].EqualTo(0))
        ' With "=" only the same day counts, and no visit of P2 falls on that day.
        Assert.That(theater.GetVisitKeyWithDate("P2", #11/25/2026 8:00:00 AM#).Rows.Count, [Is].EqualTo(0))
        ' A late hour on visit 2's day matches under "=" as well.
        Assert.That(theater.GetVisitKeyWithDate("P2", #11/20/2026 11:00:00 PM#).Rows(0)("VSC_SLNO"), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub UniqueVisitKeyIsTheConsultationWithThatDoctor()
        Dim visit As DataTable = New TheaterBLL().GetUniqueVisitKey(2, "D2")
        Assert.That(visit.Rows(0)("VSC_SLNOUNIQ"), [Is].EqualTo(14))
        Assert.That(visit.Rows(0)("VISITNO"), [Is].EqualTo("V4"))
        ' Visit 3 has no consultation with D2, so the table is empty; both the visit and the
        ' doctor must match.
        Assert.That(New TheaterBLL().GetUniqueVisitKey(3, "D2").Rows.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub BookingIsLinkedAsInPatientWhenAnIpNoIsGivenElseAsOutPatient()
        Dim theater As New TheaterBLL
        Assert.That(theater.UpdateVisitInTheatBook("TB9", "H1", "", "", "IP7"), [Is].True)
        Assert.That(Booking("TB9"), [Is].EqualTo("IP7|I|"))
        ' An empty ipNo takes the OP branch: visitNo goes into IP_NO and the key into
        ' VSC_SLNOUNIQ.
        Assert.That(theater.UpdateVisitInTheatBook("TB9", "H1", "V4", "14", ""), [Is].True)
        Assert.That(Booking("TB9"), [Is].EqualTo("V4|O|14"))
        ' HO_CODE is part of the WHERE, so the same booking under H2 changes no row and the call
        ' returns False.
        Assert.That(theater.UpdateVisitInTheatBook("TB9", "H2", "V4", "14", ""), [Is].False)
    End Sub

    <Test>
    Public Sub CurrentAdmissionIsTheOneNotDischargedInThatHospital()
        Dim assessment As New PAssessmentBLL
        Assert.That(assessment.GetPatientIPNo("P1", "H1"), [Is].EqualTo("IP1"))
        ' Admission IP1 belongs to H1, so asking under H2 finds none and returns "".
        Assert.That(assessment.GetPatientIPNo("P1", "H2"), [Is].EqualTo(""))
        Assert.That(assessment.GetPatientIPNo("P2", "H1"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub MenuHoldsOnlyTheRightsOfThatUserInThatHospitalForThatApp()
        Dim menu As New MenuBLL
        Dim rows As DataTable = menu.GetUserMenuData("H1", "U1", "User", "TH", "E", "PM")
        ' Rows come ordered by group and then MenuId, and EqualTo compares the ids in that order.
        Assert.That(rows.Rows.Cast(Of DataRow).Select(Function(row) CStr(row("MenuId"))), [Is].EqualTo({"M1", "M2", "M3", "M4"}))
        Assert.That(menu.GetUserMenuData("H2", "U1", "User", "TH", "E", "PM").Rows.Count, [Is].EqualTo(0))
        ' App code "N" narrows the same user, hospital and group to a single menu.
        Assert.That(menu.GetUserMenuData("H1", "U1", "User", "TH", "N", "PM").Rows.Count, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub AllergiesAreOfTheTypeAskedAndAtMostMaxRows()
        Dim allergies As New AllergiesBLL
        Assert.That(allergies.RetrieveAsDt("P1", 50, "D").Rows.Count, [Is].EqualTo(2))
        ' maxRows 1 keeps only the drug row with the lowest ALG_SLNO.
        Dim first As DataTable = allergies.RetrieveAsDt("P1", 1, "D")
        Assert.That(first.Rows(0)("GenericName"), [Is].EqualTo("penicillin"))
        Assert.That(first.Rows.Count, [Is].EqualTo(1))
        ' Type X rows carry their text in OTHERALLERGY, stored here in lower case.
        Assert.That(allergies.RetrieveAsDt("P1", 50, "X").Rows(0)("OTHERALLERGY"), [Is].EqualTo("peanuts & cashews"))
    End Sub

    <Test>
    Public Sub SettingsOfADoctorWithNoneAreZero()
        Assert.That(New SettingsBLL().GetDoctorSettings("D1").FixedConsultPanel, [Is].EqualTo(1))
        ' D9 has no DOCTOR row, so the default 0 comes back.
        Assert.That(New SettingsBLL().GetDoctorSettings("D9").FixedConsultPanel, [Is].EqualTo(0))
    End Sub

    ''' <summary>IP_NO|PAT_TYPE|VSC_SLNOUNIQ of the booking.</summary>
    Friend Shared Function Booking(tbSlno As String) As String
        ' CONCAT_WS skips NULL arguments, so IFNULL turns each NULL into "" to keep both
        ' separators; a booking never linked reads "||".
        Return CStr(Run("SELECT CONCAT_WS('|', IFNULL(IP_NO, ''), IFNULL(PAT_TYPE, ''), IFNULL(VSC_SLNOUNIQ, '')) FROM THEATBOOK WHERE TB_SLNO = @tbSlno",
            New MySqlParameter("@tbSlno", tbSlno)))
    End Function

    ''' <summary>Runs one statement on the tests' database; the first value it returns.</summary>
    Friend Shared Function Run(sql As String, ParamArray parameters() As MySqlParameter) As Object
        ' Opens its own connection from the CAS connection string of the tests' configuration, so
        ' the rows it reads and changes are those the page works on.
        Using cn As New MySqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString), cmd As New MySqlCommand(sql, cn)
            cmd.Parameters.AddRange(parameters)
            cn.Open()
            ' ExecuteScalar gives the first column of the first row; an UPDATE yields no row, and
            ' its callers ignore the result.
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class
