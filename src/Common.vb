Namespace Passwordstate

    Public Module Common

        ' Sets whether the name that the web server signed in is an administrator's.
        Sub QuerySessionStatus(url As String)
            Dim context = HttpContext.Current
            ' Counts rows in users whose name matches the server variable REMOTE_USER and whose
            ' administrator flag is 1. The session value is True only when that count is above
            ' zero, so a name missing from users, or one not flagged, leaves it False.
            context.Session("UserIsAdministrator") = Query("SELECT COUNT(*) FROM users WHERE name = @name AND administrator = 1",
                                                           context.Request.ServerVariables("REMOTE_USER")).Rows(0)(0) > 0
        End Sub

        Function ReturnCSSStyling() As String
            Return "<style>body { font-family: sans-serif; }</style>"
        End Function

        Function QueryRemoteSiteStatistics() As DataTable
            ' Only lists with private = 0 count. With three shared lists holding four passwords
            ' expired yesterday and one expiring tomorrow, plus two passwords in a private list,
            ' SharedPasswords is 5 and ExpiredSharedPasswords 4. The other columns count whole
            ' tables.
            Return Query("SELECT (SELECT COUNT(*) FROM sites) AS Sites, (SELECT COUNT(*) FROM hosts) AS Hosts, " &
                         "(SELECT COUNT(*) FROM passwordlists WHERE private = 0) AS SharedPasswordLists, COUNT(*) AS SharedPasswords, " &
                         "COUNT(CASE WHEN expirydate < CURRENT_TIMESTAMP THEN 1 END) AS ExpiredSharedPasswords, " &
                         "(SELECT COUNT(*) FROM auditevents) AS AuditEvents " &
                         "FROM passwords WHERE listid IN (SELECT id FROM passwordlists WHERE private = 0)")
        End Function

        Private Function Query(sql As String, Optional name As String = "") As DataTable
            Dim settings = ConfigurationManager.ConnectionStrings("db")
            ' The factory is chosen by the db connection string's ProviderName, so the same code
            ' runs on whichever registered ADO.NET provider it names.
            Using connection = DbProviderFactories.GetFactory(settings.ProviderName).CreateConnection(),
                  command = connection.CreateCommand()
                connection.ConnectionString = settings.ConnectionString
                command.CommandText = sql
                Dim parameter = command.CreateParameter()
                parameter.ParameterName = "name"
                parameter.Value = name
                ' Every command gets the name parameter, empty by default, whether or not its SQL
                ' refers to it.
                command.Parameters.Add(parameter)
                connection.Open()
                Dim table As New DataTable
                ' Load reads every row before Using closes the connection, so callers can still
                ' use the table afterwards.
                table.Load(command.ExecuteReader())
                Return table
            End Using
        End Function

    End Module

End Namespace
