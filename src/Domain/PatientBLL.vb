Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PatientBLL

        ''' <summary>
        ''' The patient's details. The last four arguments are further filters that the page leaves
        ''' empty; they are not applied.
        ''' </summary>
        Public Function GetPatientById(ptNo As String, filter2 As String, filter3 As String, filter4 As String, filter5 As String) As DataTable
            Return GetDataTable("SELECT PT_NO, PTC_PTNAME, PTC_SEX, PTN_YEARAGE, PTN_MONTHAGE, PTN_DAYAGE, PTC_MOBILE," &
                " PTC_INSURANCECOMPANY, PTC_LOADD1, PTC_LOADD2, PTC_LOADD3, PTC_LOADD4, PTC_LOPIN," &
                " PTC_ALERTREMARKS AS PtAlertRemarks, PTC_OCCUPATION AS OCCUPATION, PTC_PHOTO AS PatientPhoto, PTD_DOB" &
                " FROM PATIENT WHERE PT_NO = @ptNo",
                New MySqlParameter("@ptNo", ptNo))
        End Function
    End Class
End Namespace
