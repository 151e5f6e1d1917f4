Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' A browser's part for the job tests: keeps cookies, signs in through the stand-in, and posts a
''' page back with the hidden fields it rendered. SITE_URL points it at another site.
''' </summary>
Public Class Client
    ReadOnly Http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/"))}
    Public Html As String = ""

    Public Sub New(Optional ByVal LangID As Integer = 0)
        If LangID > 0 Then
            Send("Login.aspx", New Dictionary(Of String, String) From {{"StaffID", "7"}, {"LangID", LangID}})
        End If
    End Sub

    ''' <summary>Gets URL, or posts Fields to it together with the last page's hidden fields.</summary>
    Public Function Send(ByVal URL As String, Optional ByVal Fields As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim Answer As HttpResponseMessage
        If Fields Is Nothing Then
            Answer = Http.GetAsync(URL).Result
        Else
            For Each Hidden As Match In Regex.Matches(Html, "type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
                Fields(Hidden.Groups(1).Value) = WebUtility.HtmlDecode(Hidden.Groups(2).Value)
            Next
            Answer = Http.PostAsync(URL, New FormUrlEncodedContent(Fields)).Result
        End If
        Html = Answer.Content.ReadAsStringAsync().Result
        Return Answer
    End Function
End Class
