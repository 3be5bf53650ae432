Namespace Cylaza.Sysatro.CAS.Domain
    Public Class ReferenceBLL

        ''' <summary>
        ''' "CN" for a contagious patient, "VL" for a vulnerable one, "" for none.
        ''' </summary>
        Public Function CheckInfectionStatus(ptNo As String) As String
            Dim dt As DataTable = GetDataTable("SELECT PTC_INFECTIONSTATUS FROM PATIENT WHERE PT_NO = @ptNo",
                New MySqlParameter("@ptNo", ptNo))
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("PTC_INFECTIONSTATUS")) Then
                Return ""
            End If
            Return CStr(dt.Rows(0)("PTC_INFECTIONSTATUS"))
        End Function
    End Class
End Namespace
