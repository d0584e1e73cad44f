Imports System.Configuration
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>Test rows in the lab database, each test under its own HO code.</summary>
Public Module TestData

    Public Function Db(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            connection.Open()
            Dim command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Function NewHoCode() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Adds a sample row whose BMC_SLNO is ho &amp; bmc, at lab ho &amp; lab; accepted when acceptedBy is given.</summary>
    Public Sub AddSample(ByVal ho As String, ByVal bmc As String, ByVal sampleNo As String, ByVal lab As String, ByVal name As String,
                         ByVal sampleDate As Date, Optional ByVal acceptedBy As String = Nothing)
        Db("INSERT INTO reference_hospital VALUES (@p0, @p1) ON CONFLICT DO NOTHING", ho & lab, "Lab " & ho & lab)
        Db("INSERT INTO lab_sample (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, destinationmhcode, ho_code, rh_code, smc_slno, bill_no, sample_type, patient_id, patient_name, sample_date, accept_status, accept_by) " &
           "VALUES (@p0, '1', 'PD', 'SUB', 'MH', @p1, @p2, @p3, 'BL' || @p3, 'Blood', @p4, @p5, @p6, CASE WHEN @p7 = '' THEN NULL ELSE 'Y' END, NULLIF(@p7, ''))",
           ho & bmc, ho, ho & lab, ho & sampleNo, "ID" & bmc, name, sampleDate, If(acceptedBy, ""))
    End Sub
End Module

''' <summary>A browser of the served page: keeps its cookies and posts its forms back as a browser does.</summary>
Public Class Browser
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With
        {.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8181/"))}
    Public Html As String
    Public Address As Uri

    Public Function Open(ByVal path As String) As String
        Return Read(client.GetAsync(path).Result)
    End Function

    Public Sub SignIn(ByVal ho As String)
        Open("ExternalSampleReceipt.aspx")
        Post("", "UserCode", "U" & ho, "HoCode", ho)
    End Sub

    ''' <summary>Posts the last page's form with target as __EVENTTARGET and the given name, value pairs set over its own fields.</summary>
    Public Function Post(ByVal target As String, ByVal ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim type As String = Attribute(tag.Value, "type")
            If type <> "button" AndAlso type <> "submit" AndAlso (type <> "checkbox" OrElse tag.Value.Contains("checked=")) Then
                form(Attribute(tag.Value, "name")) = Attribute(tag.Value, "value")
            End If
        Next
        For Each tag As Match In Regex.Matches(Html, "<textarea name=""([^""]*)""[^>]*>([^<]*)<")
            form(tag.Groups(1).Value) = WebUtility.HtmlDecode(tag.Groups(2).Value)
        Next
        For Each tag As Match In Regex.Matches(Html, "<select name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(tag.Groups(2).Value, "selected=""selected"" value=""([^""]*)""")
            form(tag.Groups(1).Value) = If(selected.Success, selected, Regex.Match(tag.Groups(2).Value, "value=""([^""]*)""")).Groups(1).Value
        Next
        form("__EVENTTARGET") = target
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Dim body As String = String.Join("&", form.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value)))
        Return Read(client.PostAsync(Address, New StringContent(body, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result)
    End Function

    ''' <summary>The BMC_SLNO of each row of the sample list, in order.</summary>
    Public Function Rows() As List(Of String)
        Return Regex.Matches(Html, "\$hidBmcSlno""[^>]*value=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ''' <summary>The name of the checkbox of the row of that BMC_SLNO; post it as "on" to tick the row.</summary>
    Public Function Tick(ByVal bmc As String) As String
        Return Regex.Match(Html, "name=""([^""]*)\$hidBmcSlno""[^>]*value=""" & bmc & """").Groups(1).Value & "$ChkMark"
    End Function

    Private Function Read(ByVal response As HttpResponseMessage) As String
        Address = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class
