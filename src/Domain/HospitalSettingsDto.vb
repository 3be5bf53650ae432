Namespace Cylaza.Sysatro.CAS.Domain
    Public Class HospitalSettingsDto
        Public Property NursesBackDateEditInHours As Integer
        ''' <summary>
        ''' Starts as "" so settings read from an empty table never leave it Nothing.
        ''' </summary>
        Public Property WebImagePath As String = ""
    End Class
End Namespace
