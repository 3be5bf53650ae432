Namespace Cylaza.Sysatro.CAS.Domain
    Public Class AllergiesBLL

        ''' <summary>
        ''' At most maxRows of the patient's allergies of one type: "D" drug allergies
        ''' (GenericName, MedicineItem), "X" other allergies (ALGYTYPE, OTHERALLERGY).
        ''' </summary>
        Public Function RetrieveAsDt(ptNo As String, maxRows As Integer, allergyType As String) As DataTable
            Return GetDataTable("SELECT GenericName, MedicineItem, ALGYTYPE, OTHERALLERGY FROM ALLERGY" &
                " WHERE PT_NO = @ptNo AND ALC_TYPE = @allergyType ORDER BY ALG_SLNO LIMIT @maxRows",
                New MySqlParameter("@ptNo", ptNo), New MySqlParameter("@allergyType", allergyType),
                New MySqlParameter("@maxRows", maxRows))
        End Function
    End Class
End Namespace
