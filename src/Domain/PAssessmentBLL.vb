Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PAssessmentBLL

        ''' <summary>
        ''' The IP number of the patient's admission in the hospital that is not discharged yet;
        ''' "" when there is none.
        ''' </summary>
        Public Function GetPatientIPNo(ptNo As String, hoCode As String) As String
            Dim dt As DataTable = GetDataTable("SELECT IP_NO FROM IPADMISSION WHERE PT_NO = @ptNo AND HO_CODE = @hoCode AND IPD_DISCHARGE IS NULL ORDER BY IP_NO DESC LIMIT 1",
                New MySqlParameter("@ptNo", ptNo), New MySqlParameter("@hoCode", hoCode))
            If dt.Rows.Count = 0 Then
                Return ""
            End If
            Return CStr(dt.Rows(0)("IP_NO"))
        End Function
    End Class
End Namespace
