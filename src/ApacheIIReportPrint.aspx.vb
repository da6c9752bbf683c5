Imports System.Web
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core

Partial Public Class EMR_ApacheIIReportPrint
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Builds two HTML fragments and assigns them to server-side divs: the hospital letterhead with
    ''' the report title goes into div_patientInfo, and a four-column patient details table goes
    ''' into divIPPatientInfo. Every failure is caught and logged, so the page still renders with
    ''' whichever div was filled before the exception was thrown.
    ''' </summary>
    Private Sub LoadInPatientInfo()

        Try
            Dim inPatientBll As New InPatientBLL()


            Dim admissonlist As New DataTable()
            Dim InPatientInfo As New DataTable()
            Dim GenStr As String = ""
            Dim GenFn As New GenFunction()
            Dim DistinctAdd As New DataTable()

            Dim hosName As String = ""
            Dim HosAddress As String = ""
            Dim Hosdt As New DataTable()
            Dim hospitalBll As New HospitalBLL()
            ' Only the first hospital row is read. If the table comes back empty, Rows(0) throws,
            ' the Catch logs it, and neither div is filled.
            Hosdt = hospitalBll.RetrieveAsDt()
            hosName = CStr(Hosdt.Rows(0).Item("HospitalName"))

            ' The address is built from four optional columns joined with ", ", and DBNull columns
            ' are skipped. For example, Address1 "A", Address2 null and Address3 "C" give "A, C".
            ' The Trim.Length check stops a leading ", " when the earlier parts were null or
            ' blank.
            If IsDBNull(Hosdt.Rows(0).Item("HospitalAddress1")) = False Then
                HosAddress = CStr(Hosdt.Rows(0).Item("HospitalAddress1"))
            End If
            If IsDBNull(Hosdt.Rows(0).Item("HospitalAddress2")) = False Then
                If HosAddress.Trim.Length > 0 Then
                    HosAddress = HosAddress + ", " & Hosdt.Rows(0).Item("HospitalAddress2")
                Else
                    HosAddress = Hosdt.Rows(0).Item("HospitalAddress2")
                End If
            End If

            If IsDBNull(Hosdt.Rows(0).Item("HospitalAddress3")) = False Then
                If HosAddress.Trim.Length > 0 Then
                    HosAddress = HosAddress + ", " & Hosdt.Rows(0).Item("HospitalAddress3")
                Else
                    HosAddress = Hosdt.Rows(0).Item("HospitalAddress3")
                End If
            End If

            If IsDBNull(Hosdt.Rows(0).Item("HospitalAddress4")) = False Then
                If HosAddress.Trim.Length > 0 Then
                    HosAddress = HosAddress + ", " & Hosdt.Rows(0).Item("HospitalAddress4")
                Else
                    HosAddress = Hosdt.Rows(0).Item("HospitalAddress4")
                End If
            End If

            ' The phone number starts a new line through "<br/>", and the email follows after ",
            ' Email : ". HosAddress therefore carries its own markup and is later inserted as raw
            ' HTML.
            If IsDBNull(Hosdt.Rows(0).Item("HospitalPhone")) = False Then
                If HosAddress.Trim.Length > 0 Then
                    HosAddress = HosAddress + "<br/>Phone : " & Hosdt.Rows(0).Item("HospitalPhone")
                Else
                    HosAddress = "<br/>Phone: " & Hosdt.Rows(0).Item("HospitalPhone")
                End If
            End If

            If IsDBNull(Hosdt.Rows(0).Item("HospitalEmail")) = False Then
                If HosAddress.Trim.Length > 0 Then
                    HosAddress = HosAddress + ", Email : " & Hosdt.Rows(0).Item("HospitalEmail")
                Else
                    HosAddress = "Email : " & Hosdt.Rows(0).Item("HospitalEmail")
                End If
            End If

            ' The letterhead is a two-cell table: the logo image and the hospital name with the
            ' assembled address. A separate one-cell table below it holds the centred report
            ' title.
            GenStr = "<table width='100%' border='0' cellspacing='0' cellpadding='0'>"
            GenStr = GenStr & "<tbody><tr>"
            GenStr = GenStr & "<td width='8%'>"
            GenStr = GenStr & "<img alt=''  src='../img/HospitalLogo.png'  width='74' height='87'></td>"
            GenStr = GenStr & "<td  style=' width='92%'>"
            GenStr = GenStr & " <h1 style='font-size:20px;'> " & hosName & "</h1> "
            GenStr = GenStr & " <span style='font-size:14px;'>" & HosAddress & "</span></td>"
            GenStr = GenStr & "</tr>"
            GenStr = GenStr & "</tbody></table>"

            GenStr = GenStr & " <table width='97%' border='0' class='HeadStyle' cellspacing='0' cellpadding='1' style='margin-top:10px'>"
            GenStr = GenStr & " <tr> <td class='HeadStyle' style='text-align:center'>APACHE-II (Acute Physiological And Chronic Health Evaluation II)</td>"
            GenStr = GenStr & " </tr> <tr><td></td></tr> </table>"


            ' The header is written before any patient lookup, so it still shows if the patient
            ' queries below throw.
            div_patientInfo.InnerHtml = GenStr

            ' GenStr is reset so the patient table starts as a new fragment rather than repeating
            ' the header.
            GenStr = ""


            GenStr = GenStr & "<table width='100%' class='CommonTable  TableData'>"
            GenStr = GenStr & "<tbody><tr>"
            GenStr = GenStr & "<td bgcolor='#F5F5F5' class='style1'>Patient ID</td>"

            ' Request("IpNo") searches the query string, form, cookies and server variables. When
            ' no admission number is supplied, the code asks for the patient's admission list by
            ' Pt_No and uses the IP_NO of whichever row the list returns first.
            If Request("IpNo") Is Nothing = True Then
                admissonlist = inPatientBll.GetPatientAdmissonsList(Request("Pt_No"))
                If Not admissonlist Is Nothing Then
                    ' If the patient has no admissions, no Patient ID value cell is written and
                    ' InPatientInfo stays the empty table created above. The detail rows below are
                    ' then skipped, and only the "Patient ID" label cell is output.
                    If admissonlist.Rows.Count > 0 Then
                        InPatientInfo = inPatientBll.GetInPatientInfo(admissonlist.Rows(0)("IP_NO").ToString)
                        GenStr = GenStr & "<td><strong>" + HttpUtility.HtmlEncode(Request("Pt_No").ToString) + "</strong></td>"
                    End If
                End If
            Else
                ' This branch reads IpNo from the query string but still needs Pt_No for the ID
                ' cell. If Pt_No is absent, ToString on Nothing throws and the outer Catch handles
                ' it.
                InPatientInfo = inPatientBll.GetInPatientInfo(Request.QueryString("IpNo").ToString)
                GenStr = GenStr & "<td><strong>" + HttpUtility.HtmlEncode(Request("Pt_No").ToString) + "</strong></td>"
            End If

            ' InPatientInfo starts as an empty table, so this Nothing check only matters if
            ' GetInPatientInfo returns Nothing. Every value below comes from row 0.
            If Not InPatientInfo Is Nothing Then
                If InPatientInfo.Rows.Count > 0 Then

                    GenStr = GenStr & "<td bgcolor='#F5F5F5'>Gender / Age</td>"

                    ' The cell is filled only when both Sex and YearAge are present, and any Sex
                    ' other than "M" is shown as "F". MonthAge and DayAge are not null-checked; a
                    ' DBNull there prints as an empty string. For example, M, 45, 3 and 12 give
                    ' "M/45 Years, 3 Months, 12 Days".
                    If IsDBNull(InPatientInfo.Rows(0)("Sex")) = False And IsDBNull(InPatientInfo.Rows(0)("YearAge")) = False Then
                        GenStr = GenStr & "<td><strong> " & IIf(InPatientInfo.Rows(0)("Sex") = "M", "M", "F") & "/" & InPatientInfo.Rows(0)("YearAge").ToString & " Years, " & InPatientInfo.Rows(0)("MonthAge").ToString & " Months, " & InPatientInfo.Rows(0)("DayAge").ToString & " Days" & "</strong></td>"
                    Else
                        GenStr = GenStr & "<td><strong></strong></td>"
                    End If

                    GenStr = GenStr & "</tr>"

                    GenStr = GenStr & "<tr>"
                    GenStr = GenStr + "<td width='10%' bgcolor='#F5F5F5'>Patient Name</td>"
                    If Not IsDBNull(InPatientInfo.Rows(0)("PatientName")) Then
                        ' StrConv with vbProperCase capitalises the first letter of each word and
                        ' lowercases the rest, so "ABC DEF" becomes "Abc Def". The name is
                        ' HTML-encoded after that conversion.
                        GenStr = GenStr & "<td width='37%'><strong>" & HttpUtility.HtmlEncode(StrConv(InPatientInfo.Rows(0)("PatientName").ToString, vbProperCase)) & "</strong></td>"
                    Else
                        GenStr = GenStr + "<td width='37%'><strong></strong></td>"
                    End If

                    GenStr = GenStr + "<td bgcolor='#F5F5F5'>DOB</td>"
                    ' The DOB is passed as a string to GenFunction.GetDateString with the
                    ' "dd/MM/yyyy" pattern, so the shown date depends on how that helper parses
                    ' it.
                    If Not IsDBNull(InPatientInfo.Rows(0)("PTD_DOB")) Then
                        GenStr = GenStr + " <td><strong>" & _
                        GenFn.GetDateString(InPatientInfo.Rows(0)("PTD_DOB").ToString, "dd/MM/yyyy") & "</strong></td>"
                    Else
                        GenStr = GenStr + " <td><strong></strong></td>"
                    End If
                    GenStr = GenStr + "</tr>"


                    GenStr = GenStr + " <tr>"
                    GenStr = GenStr + "<td bgcolor='#F5F5F5' class='style1'>Address</td>"
                    ' The address columns are read from a second GetInPatientInfo call, keyed by
                    ' the IP_NO of the row already loaded.
                    DistinctAdd = inPatientBll.GetInPatientInfo(InPatientInfo.Rows(0)("IP_NO").ToString)


                    ' Each branch writes exactly one value cell, so the row keeps its four-cell
                    ' layout whether the address is missing or null.
                    If DistinctAdd.Rows.Count > 0 Then
                        If Not IsDBNull(DistinctAdd.Rows(0)("address1")) Then
                            GenStr = GenStr + " <td><strong>" & HttpUtility.HtmlEncode(DistinctAdd.Rows(0)("address1").ToString) & "</strong></td>"

                        Else
                            GenStr = GenStr + " <td><strong></strong></td>"
                        End If
                    Else
                        GenStr = GenStr + " <td><strong></strong></td>"
                    End If


                    GenStr = GenStr + "<td bgcolor='#F5F5F5'>Admit Date</td>"
                    If Not IsDBNull(InPatientInfo.Rows(0)("AdmitDate")) Then
                        ' The admit date uses a 12-hour clock with seconds and an AM/PM marker,
                        ' unlike the date-only DOB.
                        GenStr = GenStr + "<td><strong>" & GenFn.GetDateString(InPatientInfo.Rows(0)("AdmitDate"), "dd/MM/yyyy hh:mm:ss tt") & "</strong></td>"
                    Else
                        GenStr = GenStr + "<td><strong></strong></td>"

                    End If
                    GenStr = GenStr + "</tr>"


                    GenStr = GenStr + " <tr>"
                    ' The second address row has a blank label cell. address3 is appended only
                    ' when address2 is present, separated by ",". For example, address2 "X" and
                    ' address3 "Y" render as "X ,Y ".
                    GenStr = GenStr + "<td bgcolor='#F5F5F5' class='style1'></td>"
                    If DistinctAdd.Rows.Count > 0 Then
                        If Not IsDBNull(DistinctAdd.Rows(0)("address2")) Then
                            GenStr = GenStr + "<td><strong>" & HttpUtility.HtmlEncode(DistinctAdd.Rows(0)("address2").ToString) & " "


                            If Not IsDBNull(DistinctAdd.Rows(0)("address3")) Then
                                GenStr = GenStr + "," & HttpUtility.HtmlEncode(IIf(DistinctAdd.Rows(0)("address3") = "", "", DistinctAdd.Rows(0)("address3")).ToString) & " </strong></td>"
                            Else
                                GenStr = GenStr + "</strong></td>"
                            End If

                        Else
                            GenStr = GenStr + "<td><strong></strong></td>"
                        End If
                    Else
                        GenStr = GenStr + "<td><strong></strong></td>"
                    End If
                    ' The Bed label and value fill the last two cells of the second address row,
                    ' matching the four-column layout of the rows above.
                    GenStr = GenStr + "<td bgcolor='#F5F5F5'>Bed</td>"
                    If Not IsDBNull(InPatientInfo.Rows(0)("BedNo")) Then
                        GenStr = GenStr + " <td><strong>" & InPatientInfo.Rows(0)("BedNo") & "</strong></td>"
                    Else
                        GenStr = GenStr + " <td><strong></strong></td>"
                    End If
                    GenStr = GenStr + "</tr>"


                    GenStr = GenStr + "</tr> </tbody></table>"
                End If
            End If
            ' This is assigned even when no patient row was found. In that case the div holds only
            ' the table opening and the Patient ID label.
            divIPPatientInfo.InnerHtml = GenStr

        Catch ex As Exception
            ' The log entry records the method name, the exception message and the raw request
            ' URL. The exception is not rethrown, so Page_Load goes on to LoadApacheIIScore.
            Dim generalfunction As New GenFunction
            generalfunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & _
                              " , Exception: " & ex.Message & " Exception Path : " & _
                               HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the saved APACHE II record for the Pt_No in the query string and renders two boxes
    ''' into Div_Entry: a numbered list of the individual parameter scores, and a summary with the
    ''' total score and predicted death rate. Only row 0 is used. Unlike LoadInPatientInfo, this
    ''' method has no Try/Catch, so any exception here reaches the page.
    ''' </summary>
    Private Sub LoadApacheIIScore()
        Dim apacheScoreBll As New ApacheIIBLL
        Dim apacheScoreDto As New ApacheIIDto
        Dim dtApacheScore As DataTable
        Dim stbApachi As New Text.StringBuilder
        ' Pt_No is read only from the query string here, while LoadInPatientInfo reads it through
        ' the general Request indexer.
        apacheScoreDto.PtNo = Request.QueryString("Pt_No")
        dtApacheScore = apacheScoreBll.GetPatientApacheScore(apacheScoreDto)
        ' With no saved record, nothing is built and Div_Entry keeps its markup content.
        If dtApacheScore.Rows.Count > 0 Then
            stbApachi.AppendLine("<div class='LGBorder LGShadow' style='width:100%;;margin-top:15px'>")
            stbApachi.AppendLine("<div class='divScoreCardLabel'>Acute Physiological And Chronic Health Evaluation Result</div>")
            stbApachi.AppendLine("<table  class='CommonTable tblApachiResult' style='width:100%;padding:0px;margin-top:0px'>")
            stbApachi.AppendLine("<tr>")
            stbApachi.AppendLine("<th>Sl#</th>")
            stbApachi.AppendLine("<th>Parameter</th>")
            stbApachi.AppendLine("<th>Score</th>")
            stbApachi.AppendLine("</tr>")
            ' i is the value shown in the Sl# column. It is incremented only when a row is
            ' emitted, so numbering stays continuous when parameters are null. For example, if
            ' Temprature is null and Mean is present, the Mean row is numbered 1.
            Dim i As Integer = 1
            ' Every parameter block follows the same pattern: it is skipped when the column is
            ' DBNull, otherwise a row is written with the stored score converted to text as-is,
            ' without encoding or rounding.
            If Not IsDBNull(dtApacheScore.Rows(0)("Temprature")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td>Temprature-Rectal ℃</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Temprature") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("Mean")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td>Mean Arterial Pressure(mmHg)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Mean") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("HeartRate")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td>Heart Rate - Ventricular[min-1]</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("HeartRate") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("RespitoryRate")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Respiratory Rate</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("RespitoryRate") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            ' The two oxygenation rows come from separate columns and are not chosen by FiO2 here.
            ' Each appears whenever its own column is non-null, so both, one or neither may show.
            If Not IsDBNull(dtApacheScore.Rows(0)("Fio2")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> If FIO2>=0.5;(A-a)O2(mmHg.....kPa)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Fio2") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("Fio2PaO2")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> If FIO2<0.5;(A-a)O2(mmHg)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Fio2PaO2") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            ' The serum bicarbonate row shows whenever the Abgs column has a value, independently
            ' of the arterial pH row that follows.
            If Not IsDBNull(dtApacheScore.Rows(0)("Abgs")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> If no A.B.Gs: Serum HCO3-(mmol/L)</td>")

                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Abgs") & "</td>")

                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("ArtrtialPh")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Arterial pH</td>")

                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("ArtrtialPh") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("SerumSodium")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Serum Sodium[mmol/L]</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("SerumSodium") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("SerumPottasium")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Serum Potassium[mmol/L]</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("SerumPottasium") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("Haematocrit")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Haematocrit(Ht%)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Haematocrit") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            ' The creatinine rows with and without acute renal failure are, like the oxygenation
            ' rows, two independent columns, and each is shown whenever it is non-null.
            If Not IsDBNull(dtApacheScore.Rows(0)("SerumCreatWith")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Serum Creatinine(With Acute Renal Failure) [mg/dL.....micromol/L]</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("SerumCreatWith") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("SerumCreateWithout")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Serum Creatinine(Without Acute Renal Failure) [mg/dL.....micromol/L]</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("SerumCreateWithout") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("Wbc")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> W.B.C(x10<sup>3</sup>/mm<sup>3</sup>)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Wbc") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("Glasgow")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Glasgow Coma Score</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Glasgow") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            ' The age score shown here is the value stored in the APACHE record. It is separate
            ' from the Years, Months and Days shown in the patient header.
            If Not IsDBNull(dtApacheScore.Rows(0)("Age")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Age</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("Age") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("ChronicOrgan")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td>" & i & "</td>")
                stbApachi.AppendLine("<td> Chronic Organ Insufficiency(immuno-compromised)</td>")
                stbApachi.AppendLine("<td>" & dtApacheScore.Rows(0)("ChronicOrgan") & "</td>")
                stbApachi.AppendLine("</tr>")
                i += 1
            End If
            stbApachi.AppendLine("</table>")
            stbApachi.AppendLine("</div>")
            ' The summary box is always drawn, 30% wide, once a record exists. Its two value rows
            ' are each skipped when their column is null, which can leave only the header row.
            stbApachi.AppendLine("</br>")
            stbApachi.AppendLine("<div class='LGBorder LGShadow' style='width:30%;margin-top:15px'>")
            stbApachi.AppendLine("<div  class='divScoreCardLabel'>Apache II Score</div>")
            stbApachi.AppendLine("<table  class='CommonTable tblApachiResult' style='width:100%;padding:0px;margin-top:0px'>")
            stbApachi.AppendLine("<tr>")
            stbApachi.AppendLine("<th>Parameter</th>")
            stbApachi.AppendLine("<th style='text-align:right'>Score</th>")
            stbApachi.AppendLine("</tr>")
            If Not IsDBNull(dtApacheScore.Rows(0)("ApacheScore")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td> Calculated Apache Scoreing:</td>")
                ' The score is converted to Double and rounded to a whole number. Math.Round
                ' defaults to round-half-to-even, so 12.5 shows as 12 and 13.5 as 14.
                stbApachi.AppendLine("<td style='text-align:right'>" & Math.Round(Convert.ToDouble(dtApacheScore.Rows(0)("ApacheScore")), 0) & "</td>")
                stbApachi.AppendLine("</tr>")
            End If
            If Not IsDBNull(dtApacheScore.Rows(0)("DeathRate")) Then
                stbApachi.AppendLine("<tr>")
                stbApachi.AppendLine("<td> Predicted Death Rate:</td>")
                ' The death rate is treated as already being a percentage: it is rounded to two
                ' decimals and "%" is appended. For example, 25.456 shows as "25.46%", and 25.5
                ' shows as "25.5%" because trailing zeros are not padded. The decimal separator
                ' follows the current culture.
                stbApachi.AppendLine("<td style='text-align:right'>" & Math.Round(Convert.ToDouble(dtApacheScore.Rows(0)("DeathRate")), 2) & "%</td>")
                stbApachi.AppendLine("</tr>")
            End If
            stbApachi.AppendLine("</table>")
            stbApachi.AppendLine("</div>")
            ' Div_Entry is assigned only inside the row-count check, so it changes only when a
            ' record exists.
            Div_Entry.InnerHtml = stbApachi.ToString
        End If
    End Sub
    ''' <summary>
    ''' All data loading runs only on the first request, not on postbacks. CheckSession runs before
    ''' either loader, so whatever it does with the session happens before any patient data is
    ''' fetched. The two loaders are independent: each fills its own divs, and a failure logged
    ''' inside LoadInPatientInfo does not stop the score section.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim generalFn As New GenFunction
        If Not IsPostBack Then
            generalFn.CheckSession()
            LoadInPatientInfo()
            LoadApacheIIScore()
        End If
    End Sub
End Class
