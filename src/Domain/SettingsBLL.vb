Namespace Cylaza.Sysatro.CAS.Domain
    Public Class SettingsBLL

        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            ' Only the first row is read; with no row the defaults stay, zero hours and an empty
            ' image path.
            Dim dt As DataTable = GetDataTable("SELECT MHN_NURSESBACKDATEEDITHOURS, MHC_WEBIMAGEPATH FROM HOSPITALSETTINGS LIMIT 1")
            If dt.Rows.Count > 0 Then
                ' Both columns must hold values, since CInt and CStr of a NULL field throw.
                settings.NursesBackDateEditInHours = CInt(dt.Rows(0)("MHN_NURSESBACKDATEEDITHOURS"))
                settings.WebImagePath = CStr(dt.Rows(0)("MHC_WEBIMAGEPATH"))
            End If
            Return settings
        End Function

        Public Function GetDoctorSettings(doCode As String) As DoctorSettingsDto
            Dim settings As New DoctorSettingsDto
            Dim dt As DataTable = GetDataTable("SELECT DON_FIXEDCONSULTPANEL FROM DOCTOR WHERE DO_CODE = @doCode",
                New MySqlParameter("@doCode", doCode))
            ' An unknown doctor code keeps FixedConsultPanel at 0, nothing pinned, as the D9 test
            ' shows.
            If dt.Rows.Count > 0 Then
                settings.FixedConsultPanel = CInt(dt.Rows(0)("DON_FIXEDCONSULTPANEL"))
            End If
            Return settings
        End Function
    End Class
End Namespace
