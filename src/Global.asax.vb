Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>
    ''' Keeps the site awake while the application runs.
    ''' </summary>
    Private Shared scheduler As Scheduler

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        scheduler = New Scheduler()
        scheduler.Start(180)
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        scheduler.StopMe()
    End Sub

End Class
