' Runs against the site that ./start serves and its database.
Public Class RemoteSitesTests

    ' Opens a page signed in as the user, as the web server's Basic sign-in hands the name on.
    Private Shared Function Open(user As String, Optional path As String = "/admin/remotesites.aspx") As HttpWebResponse
        Dim request As HttpWebRequest = WebRequest.Create("http://127.0.0.1:8080" & path)
        ' Redirects are not followed, so the test can see the 302 to the error page and its
        ' Location header.
        request.AllowAutoRedirect = False
        ' The credentials are the user name with an empty password, Base64 encoded as Basic
        ' requires.
        request.Headers("Authorization") = "Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes(user & ":"))
        Return request.GetResponse()
    End Function

    Private Shared Function Body(response As WebResponse) As String
        Return New IO.StreamReader(response.GetResponseStream()).ReadToEnd()
    End Function

    ' Runs SQL on the site's database, with the values as @p0, @p1, ...
    Private Shared Function Run(sql As String, ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection("Host=127.0.0.1;Username=app;Password=app;Database=app"),
              command As New NpgsqlCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub AdministratorSeesTheCounts()
        ' Emptying these tables first makes the expected counts exact, whatever earlier runs left
        ' behind.
        Run("TRUNCATE sites, hosts, passwords, passwordlists, auditevents")
        Run("INSERT INTO sites SELECT FROM generate_series(1, @p0)", 1)
        Run("INSERT INTO hosts SELECT FROM generate_series(1, @p0)", 2)
        Run("INSERT INTO auditevents SELECT FROM generate_series(1, @p0)", 6)
        ' ExecuteScalar keeps only the first returned id. All three shared lists are created, but
        ' every shared password goes into that one list.
        Dim sharedList = Run("INSERT INTO passwordlists (private) SELECT @p0 FROM generate_series(1, @p1) RETURNING id", 0, 3)
        Dim privateList = Run("INSERT INTO passwordlists (private) VALUES (@p0) RETURNING id", 1)
        Dim past = Date.Today.AddDays(-1), future = Date.Today.AddDays(1)
        Run("INSERT INTO passwords (listid, expirydate) SELECT @p0, @p1 FROM generate_series(1, @p2)", sharedList, past, 4)
        ' Of these three rows only the first is shared. The two private-list rows must not count,
        ' which gives five shared passwords, four of them expired.
        Run("INSERT INTO passwords (listid, expirydate) VALUES (@p0, @p1), (@p2, @p1), (@p2, @p3)", sharedList, future, privateList, past)

        Dim page = Body(Open("admin"))
        For Each label In New Dictionary(Of String, Integer) From {{"Sites", 1}, {"Hosts", 2}, {"SharedPasswordLists", 3},
                                                                   {"SharedPasswords", 5}, {"ExpiredSharedPasswords", 4}, {"AuditEvents", 6}}
            ' Each count must appear right after its label's id attribute, as in
            ' id="SitesLabel">1<.
            Assert.Contains($"id=""{label.Key}Label"">{label.Value}<", page)
        Next
    End Sub

    <Fact>
    Public Sub OthersAreSentToTheErrorPage()
        ' Neither name may be treated as an administrator. Each must get a 302 to the error page.
        For Each user In {"user", "nobody"}
            Using response = Open(user)
                Assert.Equal(HttpStatusCode.Found, response.StatusCode)
                Assert.Equal("/error/nonsecurityadmin.aspx", response.Headers("Location"))
                ' The redirect body must not include any label, so no count reaches a
                ' non-administrator.
                Assert.DoesNotContain("Label", Body(response))
            End Using
        Next
        ' The error page itself must open for a non-administrator and mention security
        ' administrators.
        Assert.Contains("security administrators", Body(Open("user", "/error/nonsecurityadmin.aspx")))
    End Sub

End Class
