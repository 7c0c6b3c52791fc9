' On the first load only, it checks the session, adds CSS styling, turns away non-administrators
' and fills six labels with remote site statistics.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Passwordstate

Partial Class admin_remotesites
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        If Page.IsPostBack = False Then

            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)
            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            ' Passing True ends the response, so non-administrators never reach PopulateFields.
            If Session("UserIsAdministrator") = False Then Response.Redirect("/error/nonsecurityadmin.aspx", True)

            PopulateFields()

        End If

    End Sub

    Sub PopulateFields()

        Dim dt As New DataTable

        dt = Common.QueryRemoteSiteStatistics()

        ' Each row overwrites the same labels, so the last row's values are shown, and with no
        ' rows the labels keep their markup defaults.
        For Each dr As DataRow In dt.Rows

            SitesLabel.Text = dr("Sites").ToString()
            SharedPasswordsLabel.Text = dr("SharedPasswords").ToString()
            ExpiredSharedPasswordsLabel.Text = dr("ExpiredSharedPasswords").ToString()
            SharedPasswordListsLabel.Text = dr("SharedPasswordLists").ToString()
            HostsLabel.Text = dr("Hosts")
            AuditEventsLabel.Text = dr("AuditEvents").ToString()

        Next

        dt.Dispose()

    End Sub

End Class
