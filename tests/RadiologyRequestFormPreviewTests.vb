' Reaches the site that site.sh started (SITE_URL) and the error log it writes (ERROR_LOG); site.sh test loads data.sql first.
Public Class RadiologyRequestFormPreviewTests

    ''' <summary>
    ''' One client is shared by every test, with its base address taken from SITE_URL.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient With {.BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))}

    ''' <summary>
    ''' VisitNo, ReqSlno and DoCode are fixed, so only the patient changes between tests.
    ''' </summary>
    Private Shared Function GetPreviewAsync(strPtNo As String) As Task(Of String)
        Return Client.GetStringAsync("/EMR/RadiologyRequestFormPreview.aspx?Pt_No=" & strPtNo & "&VisitNo=V1&ReqSlno=1&DoCode=D01")
    End Function

    <Fact>
    Public Async Function ShowsEveryBlockFromTheDatabase() As Task
        Dim html As String = Await GetPreviewAsync("P001")
        ' The &lt; and &gt; in the expected strings show that LocalExam, the remarks and the
        ' diagnoses are HTML-encoded. A trailing " <" matches the space the page writes before
        ' </td>.
        For Each expected In {"Mr. John Smith", ">Male <", ">07/03/1980 <", ">20/12/2026 <", "Pain in the right knee after a fall &lt;2 days ago&gt; <",
                              "1. Right side", "2. Compare with last year &lt;2025&gt;<", ">Suspected fracture &lt;tibia&gt;<", ">Soft tissue swelling<",
                              "> X-Ray Knee AP/Lateral<", "> X-Ray Chest PA<", "> Tom Brown<", "Dr. Anna Lee",
                              "<b> City Hospital</b>", "1 Main Street", "Old Town", "Springfield 12345",
                              "Phone:555-0100, E-mail:info@cityhospital.example, www.cityhospital.example"}
            Assert.Contains(expected, html)
        Next
        ' A pattern is used because the speciality is written on its own line between the td tags.
        Assert.Matches(">\s+Radiology\s+<", html)
        ' Only the date's shape is checked, since the time changes on every run.
        Assert.Matches("Printed Date \d\d/\d\d/\d{4} ", html)
    End Function

    <Fact>
    Public Async Function LeavesOutAnUnrecordedDateOfBirth() As Task
        Dim html As String = Await GetPreviewAsync("P002")
        Assert.Contains("Ms. Jane Doe", html)
        Assert.Contains(">Female <", html)
        ' P002 has no recorded date of birth, so the whole Date Of Birth row is left out.
        Assert.DoesNotContain("Date Of Birth", html)
    End Function

    <Fact>
    Public Async Function UnknownPatientLeavesBlocksEmptyAndLogsTheException() As Task
        Dim strLog As String = Environment.GetEnvironmentVariable("ERROR_LOG")
        ' The log's length is taken before the request so that only the entry this request adds is
        ' read. It is 0 when the file does not exist yet.
        Dim lngBefore As Long = If(IO.File.Exists(strLog), New IO.FileInfo(strLog).Length, 0)
        Dim html As String = Await GetPreviewAsync("UNKNOWN")
        ' divPtInfo stays empty because Rows(0) throws before it is assigned.
        Assert.Matches("<div id=""divPtInfo""[^>]*>\s*</div>", html)
        Assert.DoesNotContain("Printed Date", html)
        Using reader As New IO.StreamReader(strLog)
            reader.BaseStream.Seek(lngBefore, IO.SeekOrigin.Begin)
            Dim strEntry As String = reader.ReadToEnd()
            ' The entry holds the raw URL, so the query string appears in it.
            Assert.Contains("Pt_No=UNKNOWN", strEntry)
            Assert.Contains("System.IndexOutOfRangeException", strEntry)
        End Using
    End Function

    <Fact>
    Public Async Function CloseButtonClosesTheWindow() As Task
        ' The close button is in the page markup, not built by FillPreview, so it appears whatever
        ' FillPreview does.
        Assert.Matches("<img id=""imgbtnclose""[^>]*onclick=""window.close\(\);""", Await GetPreviewAsync("P001"))
    End Function

End Class
