Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>In-patient data the lines and tubes entries need.</summary>
    Public Class InPatientBLL

        ''' <summary>The in-patient's bed: one row with BD_CODE, or none for an unknown IpNo.</summary>
        Public Function GetPatientBedCode(ByVal IpNo As String) As DataTable
            Return DataAccess.GetDataTable("SELECT bd_code AS ""BD_CODE"" FROM inpatient WHERE ip_no = @p0", IpNo)
        End Function

    End Class

End Namespace
