Namespace Cylaza.Sysatro.CAS.Core
    Public Class HospitalBLL
        ''' <summary>The hospital's row: name, address lines 1-4, phone and e-mail.</summary>
        Public Function RetrieveAsDt() As DataTable
            Return GetDataTable("SELECT HospitalName, HospitalAddress1, HospitalAddress2, HospitalAddress3, HospitalAddress4, HospitalPhone, HospitalEmail FROM Hospital")
        End Function
    End Class
End Namespace
