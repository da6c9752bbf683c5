Namespace Cylaza.Sysatro.CAS.Core
    Public Class InPatientBLL
        ''' <summary>The patient's admissions, latest first.</summary>
        Public Function GetPatientAdmissonsList(ByVal ptNo As String) As DataTable
            Return GetDataTable("SELECT IP_NO, Pt_No, AdmitDate, BedNo FROM Admission WHERE Pt_No = @p0 ORDER BY AdmitDate DESC", ptNo)
        End Function

        ''' <summary>The admission with its patient; the age is counted from the date of birth to today.</summary>
        Public Function GetInPatientInfo(ByVal ipNo As String) As DataTable
            Return GetDataTable("SELECT a.IP_NO, a.AdmitDate, a.BedNo, p.Pt_No, p.PatientName, p.Sex, p.PTD_DOB, p.Address1, p.Address2, p.Address3," &
                " date_part('year', s.span)::int AS YearAge, date_part('month', s.span)::int AS MonthAge, date_part('day', s.span)::int AS DayAge" &
                " FROM Admission a JOIN Patient p ON p.Pt_No = a.Pt_No CROSS JOIN LATERAL (SELECT age(current_date, p.PTD_DOB) AS span) s" &
                " WHERE a.IP_NO = @p0", ipNo)
        End Function
    End Class
End Namespace
