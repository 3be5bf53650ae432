Namespace Cylaza.Sysatro.CAS.Domain
    Public Class DoctorSettingsDto
        ''' <summary>0 none, 1 the dialog panel, 2 the patient info panel, 3 both are pinned.</summary>
        Public Property FixedConsultPanel As Integer
    End Class
End Namespace
