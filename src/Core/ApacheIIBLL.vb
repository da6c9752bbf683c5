Namespace Cylaza.Sysatro.CAS.Core
    Public Class ApacheIIBLL
        ''' <summary>The patient's latest APACHE II record: points per parameter (NULL where not recorded), score and death rate.</summary>
        Public Function GetPatientApacheScore(ByVal dto As Domain.ApacheIIDto) As DataTable
            Return GetDataTable("SELECT * FROM ApacheII WHERE Pt_No = @p0 ORDER BY RecordedAt DESC, ApacheIIId DESC LIMIT 1", dto.PtNo)
        End Function
    End Class
End Namespace
