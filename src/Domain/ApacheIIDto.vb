' Carries the patient number that ApacheIIBLL.GetPatientApacheScore uses to find the latest APACHE
' II record.
Namespace Cylaza.Sysatro.CAS.Domain
    Public Class ApacheIIDto
        Public Property PtNo As String
    End Class
End Namespace
