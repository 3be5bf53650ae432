Namespace Cylaza.Sysatro.CAS.Domain
    Public Class InPatientBLL

        Public Function GetInPatientInfo(ipNo As String) As DataTable
            ' One row for admission ipNo with its bed, room type and nursing station; no row when
            ' no admission has that number.
            Return GetDataTable("SELECT BedNo, RoomType, NursingStation FROM IPADMISSION WHERE IP_NO = @ipNo",
                New MySqlParameter("@ipNo", ipNo))
        End Function
    End Class
End Namespace
