Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>A user of the site without a browser: keeps the session cookie and posts the page back with its own fields, as the page's script does.</summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public Html As String
    Private url As Uri

    Public Function Open(ByVal path As String) As String
        Return Take(client.GetAsync(BaseUrl & path).Result)
    End Function

    ''' <summary>Posts the current page's hidden, text and textarea fields back; each "name=value" replaces or adds one.</summary>
    Public Function PostBack(ByVal ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>")
            If (Attr(m.Value, "type") = "hidden" OrElse Attr(m.Value, "type") = "text") AndAlso Not m.Value.Contains("disabled=") Then
                form(Attr(m.Value, "name")) = Attr(m.Value, "value")
            End If
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea name=""([^""]*)""[^>]*>([^<]*)</textarea>")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value).Trim()
        Next
        For Each field In fields
            Dim pair = field.Split("="c, 2)
            form(pair(0)) = pair(1)
        Next
        Return Take(client.PostAsync(url, New FormUrlEncodedContent(form)).Result)
    End Function

    Public Function SignIn(Optional ByVal user As String = "NURSE1", Optional ByVal password As String = "nurse1", Optional ByVal path As String = "/NS/NSChartRequistion.aspx") As String
        Open(path)
        Return PostBack("txtUserCode=" & user, "txtPassword=" & password, "btnLogin=Sign in")
    End Function

    ''' <summary>The value of an input, or the text of a label or span; id is a pattern.</summary>
    Public Function Value(ByVal id As String) As String
        Dim input = Regex.Match(Html, "<input[^>]*id=""" & id & """[^>]*>")
        If input.Success Then Return Attr(input.Value, "value")
        Return WebUtility.HtmlDecode(Regex.Match(Html, "id=""" & id & """[^>]*>([^<]*)<").Groups(1).Value).Trim()
    End Function

    ''' <summary>The messages the page asks ShowError to show, as "kind: message".</summary>
    Public Function Messages() As List(Of String)
        Return Regex.Matches(Html, "ShowError\('(\w+)','([^']*)'\)").Select(Function(m) m.Groups(1).Value & ": " & m.Groups(2).Value).ToList()
    End Function

    Private Function Take(ByVal response As HttpResponseMessage) As String
        url = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class

''' <summary>The site's database, for the rows a test sets up and reads back.</summary>
Public Module Db
    Public ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("CHARTREQ_DB"), "Host=127.0.0.1;Database=chartreq;Username=chartreq;Password=chartreq")

    ''' <summary>Runs the SQL with $1, $2, … bound to the values; the first column of the first row as text.</summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Using conn As New NpgsqlConnection(ConnectionString)
            conn.Open()
            Dim cmd As New NpgsqlCommand(sql, conn)
            For Each v In values
                cmd.Parameters.AddWithValue(v)
            Next
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>A patient of its own for one test, so that requisitions of other tests and runs don't meet it.</summary>
    Public Function NewPatient() As String
        Dim ptno = "T" & Guid.NewGuid().ToString("N").Substring(0, 12).ToUpperInvariant()
        Query("INSERT INTO patient VALUES ($1, 'Mr', 'TEST PATIENT', '1 Test Road', 'Test Town', NULL, NULL, '600001', '9000000000', 'M', '1980-03-14', 46, 9, 1)", ptno)
        Return ptno
    End Function

    Public Function NewRequisition(ByVal ptno As String, ByVal oucode As String, ByVal chartOut As String, Optional ByVal cancel As String = "") As Integer
        Return Query("INSERT INTO chart_requisition (pt_no, ou_code, rrd_date, rrc_desc, rrc_reqby, us_code, mh_code, rrc_cancel, rrc_chartoutstatus) " &
                     "VALUES ($1, $2, '2026-12-01 09:15', 'Ward round', 'Dr Rao', 'NURSE1', 'HO1', $4, $3) RETURNING rrn_slno", ptno, oucode, chartOut, cancel)
    End Function
End Module
