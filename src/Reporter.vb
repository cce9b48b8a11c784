''' <summary>
''' Files bug reports and feature requests on a web issue tracker by posting form data through a
''' CookieClient. Each method logs in with one form post and relies on the client's cookie container
''' to carry the session into a second post that creates the task. It then requests the logout
''' address. The two methods differ only in the task_type value, 1 for a bug and 2 for a feature.
''' The nested Finally blocks request logout whenever the creation post was attempted, and they
''' dispose the client in every case.
''' </summary>
Public Class Reporter
    Public Shared Sub ReportBug(ByVal Summary As String, ByVal Detail As String)
        Dim wc As New CookieClient
        Try
            Dim values As New Collections.Specialized.NameValueCollection
            values.Add("user_name", "BugReporter")
            values.Add("password", "YOUR_TRACKER_PASSWORD")
            values.Add("remember_login", "checked")
            values.Add("return_to", "/development/tracker/")
            ' The session cookie set by this response goes into the client's container, which the
            ' next post sends back.
            wc.UploadValues("https://www.tracker.example/development/tracker/?do=authenticate", values)

            ' Clearing the reused collection keeps the login fields out of the task post.
            values.Clear()
            values.Add("item_summary", Summary)
            ' 1 marks a bug; ReportFeature sends 2 and otherwise posts the same fields.
            values.Add("task_type", "1")
            values.Add("detailed_desc", Detail)
            values.Add("product_category", "1")
            values.Add("item_status", "1")
            values.Add("operating_system", "2")
            values.Add("task_severity", "2")
            values.Add("task_priority", "2")
            values.Add("product_version", "1")
            values.Add("closedby_version", "0")
            values.Add("action", "newtask.newtask")
            values.Add("project_id", "2")
            values.Add("notifyme", "0")

            'Add to tracker
            Try
                wc.UploadValues("https://www.tracker.example/development/tracker/index.php?do=newtask&project=1", values)
            Finally
                'DAT LOGOUT THO
                wc.DownloadData("https://www.tracker.example/development/tracker/index.php?do=authenticate&logout=1")
            End Try
        Finally
            ' There is no Catch, so a failed login or post still reaches the caller, after
            ' disposal.
            wc.Dispose()
        End Try
    End Sub
    Public Shared Sub ReportFeature(ByVal Summary As String, ByVal Detail As String)
        Dim wc As New CookieClient
        Try
            Dim values As New Collections.Specialized.NameValueCollection
            values.Add("user_name", "BugReporter")
            values.Add("password", "YOUR_TRACKER_PASSWORD")
            values.Add("remember_login", "checked")
            values.Add("return_to", "/development/tracker/")
            wc.UploadValues("https://www.tracker.example/development/tracker/?do=authenticate", values)

            values.Clear()
            values.Add("item_summary", Summary)
            values.Add("task_type", "2")
            values.Add("detailed_desc", Detail)
            values.Add("product_category", "1")
            values.Add("item_status", "1")
            values.Add("operating_system", "2")
            values.Add("task_severity", "2")
            values.Add("task_priority", "2")
            values.Add("product_version", "1")
            values.Add("closedby_version", "0")
            values.Add("action", "newtask.newtask")
            values.Add("project_id", "2")
            values.Add("notifyme", "0")

            'Add to tracker
            Try
                ' As in ReportBug, the logout in Finally runs even when this post throws.
                wc.UploadValues("https://www.tracker.example/development/tracker/index.php?do=newtask&project=1", values)
            Finally
                'DAT LOGOUT THO
                wc.DownloadData("https://www.tracker.example/development/tracker/index.php?do=authenticate&logout=1")
            End Try
        Finally
            wc.Dispose()
        End Try
    End Sub
End Class
