Namespace Cylaza.Sysatro.CAS.Domain
    Public Class TheaterBLL

        ''' <summary>
        ''' The bookings of the hospital whose numbers are in tbSlnoList, a list of quoted numbers
        ''' that the caller has escaped. The last three arguments are further filters that the page
        ''' leaves empty; they are not applied.
        ''' </summary>
        Public Function GetBookingDetailsWithTbslno(tbSlnoList As String, hoCode As String, filter3 As String, filter4 As String, filter5 As String) As DataTable
            Return GetDataTable("SELECT TBC_RESCHEDULE, IP_NO, PAT_TYPE, TBD_DATE, DO_CODE, VSC_SLNOUNIQ FROM THEATBOOK" &
                " WHERE TB_SLNO IN (" & tbSlnoList & ") AND HO_CODE = @hoCode",
                New MySqlParameter("@hoCode", hoCode))
        End Function

        ''' <summary>
        ''' Links the booking to a visit: to the admission ipNo when it is given, else to the OP
        ''' visit visitNo with its key. True when the booking was found.
        ''' </summary>
        Public Function UpdateVisitInTheatBook(tbSlno As String, hoCode As String, visitNo As String, visitKey As String, ipNo As String) As Boolean
            Dim where As String = " WHERE TB_SLNO = @tbSlno AND HO_CODE = @hoCode"
            If ipNo.Trim().Length > 0 Then
                Return ExecuteNonQuery("UPDATE THEATBOOK SET IP_NO = @ipNo, PAT_TYPE = 'I'" & where,
                    New MySqlParameter("@ipNo", ipNo.Trim()), New MySqlParameter("@tbSlno", tbSlno), New MySqlParameter("@hoCode", hoCode)) > 0
            End If
            Return ExecuteNonQuery("UPDATE THEATBOOK SET IP_NO = @visitNo, VSC_SLNOUNIQ = @visitKey, PAT_TYPE = 'O'" & where,
                New MySqlParameter("@visitNo", visitNo), New MySqlParameter("@visitKey", visitKey),
                New MySqlParameter("@tbSlno", tbSlno), New MySqlParameter("@hoCode", hoCode)) > 0
        End Function

        ''' <summary>
        ''' VSC_SLNO of the patient's latest OP visit on or before the day of visitDate, or of any
        ''' day when visitDate is Nothing.
        ''' </summary>
        Public Function GetVisitKey(ptNo As String, visitDate As Date?) As DataTable
            Return GetLatestVisit(ptNo, visitDate, "<=")
        End Function

        ''' <summary>
        ''' VSC_SLNO of the patient's latest OP visit on the day of visitDate.
        ''' </summary>
        Public Function GetVisitKeyWithDate(ptNo As String, visitDate As Date?) As DataTable
            Return GetLatestVisit(ptNo, visitDate, "=")
        End Function

        Private Function GetLatestVisit(ptNo As String, visitDate As Date?, dayComparison As String) As DataTable
            Dim sql As String = "SELECT VSC_SLNO FROM OPVISIT WHERE PT_NO = @ptNo"
            If visitDate.HasValue Then
                sql &= " AND DATE(VSD_DATE) " & dayComparison & " DATE(@visitDate)"
            End If
            Return GetDataTable(sql & " ORDER BY VSD_DATE DESC, VSC_SLNO DESC LIMIT 1",
                New MySqlParameter("@ptNo", ptNo), New MySqlParameter("@visitDate", visitDate))
        End Function

        ''' <summary>
        ''' The key and number of the visit's consultation with the doctor.
        ''' </summary>
        Public Function GetUniqueVisitKey(vscSlno As Integer, doCode As String) As DataTable
            Return GetDataTable("SELECT VSC_SLNOUNIQ, VISITNO FROM OPVISITDOCTOR WHERE VSC_SLNO = @vscSlno AND DO_CODE = @doCode",
                New MySqlParameter("@vscSlno", vscSlno), New MySqlParameter("@doCode", doCode))
        End Function

        ''' <summary>
        ''' The bookings of the hospital that match criteria, SQL that ends in "and", scheduled from
        ''' fromDate to toDate; a date that is Nothing sets no bound.
        ''' </summary>
        Public Function GetBookingList(fromDate As Date?, toDate As Date?, criteria As String, hoCode As String) As DataTable
            Dim sql As String = "SELECT THEATBOOK.TB_SLNO AS tb_slno, SURGERY.SurgeryName AS Surgery, DOCTOR.DOC_NAME AS SurgonName," &
                " THEATRE.TheatreName, THEATBOOK.TBD_DATE AS ScheduledTime FROM THEATBOOK" &
                " LEFT JOIN SURGERY ON SURGERY.SR_CODE = THEATBOOK.SR_CODE" &
                " LEFT JOIN DOCTOR ON DOCTOR.DO_CODE = THEATBOOK.DO_CODE" &
                " LEFT JOIN THEATRE ON THEATRE.TH_CODE = THEATBOOK.TH_CODE" &
                " WHERE " & criteria & " THEATBOOK.HO_CODE = @hoCode"
            If fromDate.HasValue Then
                sql &= " AND DATE(THEATBOOK.TBD_DATE) >= DATE(@fromDate)"
            End If
            If toDate.HasValue Then
                sql &= " AND DATE(THEATBOOK.TBD_DATE) <= DATE(@toDate)"
            End If
            Return GetDataTable(sql & " ORDER BY THEATBOOK.TBD_DATE",
                New MySqlParameter("@hoCode", hoCode), New MySqlParameter("@fromDate", fromDate), New MySqlParameter("@toDate", toDate))
        End Function

        ''' <summary>
        ''' The names of all surgeries listed under the booking, comma separated; "" when it lists none.
        ''' </summary>
        Public Function GetMultipleSurName(tbSlno As String) As String
            Dim dt As DataTable = GetDataTable("SELECT SURGERY.SurgeryName FROM THEATBOOKSURGERY" &
                " JOIN SURGERY ON SURGERY.SR_CODE = THEATBOOKSURGERY.SR_CODE" &
                " WHERE THEATBOOKSURGERY.TB_SLNO = @tbSlno ORDER BY SURGERY.SurgeryName",
                New MySqlParameter("@tbSlno", tbSlno))
            Return String.Join(", ", dt.Rows.Cast(Of DataRow)().Select(Function(row) CStr(row("SurgeryName"))))
        End Function

        Public Function GetStatusInfoByTbSlno(tbSlno As String) As DataTable
            Return GetDataTable("SELECT TBC_EMERGENCY, SRC_ASSESSTATUS, TBC_RESAPPROVSTATUS FROM THEATBOOK WHERE TB_SLNO = @tbSlno",
                New MySqlParameter("@tbSlno", tbSlno))
        End Function

        ''' <summary>
        ''' "Y" when the hospital's settings enable the surgery assessment, else "N".
        ''' </summary>
        Public Function GetAssessmentEnabled() As String
            Dim dt As DataTable = GetDataTable("SELECT MHC_ASSESSMENTENABLED FROM HOSPITALSETTINGS LIMIT 1")
            If dt.Rows.Count = 0 Then
                Return "N"
            End If
            Return CStr(dt.Rows(0)("MHC_ASSESSMENTENABLED"))
        End Function

        ''' <summary>
        ''' Which approvals of a booking the hospital's settings require, "Y" or "N" each.
        ''' </summary>
        Public Function GetApprovalEnabled() As DataTable
            Return GetDataTable("SELECT MHC_SURGEONAPROVALREQD, MHC_ANAESTHAPROVALREQD, MHC_EQUIPMENTAPROVALREQD," &
                " MHC_SCRUPNSAPROVALREQD, MHC_CIRCULNSAPROVALREQD FROM HOSPITALSETTINGS LIMIT 1")
        End Function
    End Class
End Namespace
