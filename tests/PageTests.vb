''' <summary>
''' Drives the site served on PORT, whose files sit under SITE. Each test writes the jobs file,
''' fetches the page and posts events back the way a browser would. It then checks the reply, the
''' redirect target or the saved file.
''' </summary>
Public Class PageTests

    ' Each job is "ID,Name,Status,Type".
    Private Shared ReadOnly Jobs As String() = {"1,J1,Enabled,Hosts", "2,J2,Disabled,Dependencies", "3,J3 x,Enabled,Active Directory Accounts", "4,J4,Enabled,Other"}

    Private ReadOnly DataFile As String = Environment.GetEnvironmentVariable("SITE") & "/App_Data/Discovery.xml"

    ''' <summary>
    ''' Redirects are not followed, so Click can read the Location header of a link that navigates
    ''' away.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:" & Environment.GetEnvironmentVariable("PORT") & "/default.aspx")}

    Private Function Open(ByVal jobs As IEnumerable(Of String)) As String
        ' The greedy groups split each entry on its last three commas. For example, "3,J3
        ' x,Enabled,Active Directory Accounts" gives ID 3, name "J3 x", status Enabled and that
        ' type.
        IO.File.WriteAllText(DataFile, "<Discovery>" & String.Concat(jobs.Select(Function(job) Regex.Replace(job, "(.*),(.*),(.*),(.*)", "<DiscoveryJobs DiscoveryJobID=""$1"" JobName=""$2"" Status=""$3"" JobType=""$4"" />"))) & "</Discovery>")
        Return Client.GetStringAsync("").Result
    End Function

    ' Clicks the link with the target text in the row, or else the named control.
    Private Function Click(ByVal html As String, ByVal target As String, Optional ByVal row As Integer = 0, Optional ByVal form As String = "") As String
        ' Postback links render with encoded quotes around the event target, so group 1 captures
        ' that target. When several rows show the same text, row picks which match to use.
        Dim links As MatchCollection = Regex.Matches(html, "&#39;([^&]+)&#39;,&#39;&#39;\)"">" & target & "<")
        If links.Count > 0 Then target = links(row).Groups(1).Value
        For Each field As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' ASP.NET accepts the posted event only with the page's own view state and event
            ' validation sent back.
            form &= "&" & field & "=" & Uri.EscapeDataString(Regex.Match(html, field & """ value=""([^""]*)").Groups(1).Value)
        Next
        Dim response As HttpResponseMessage = Client.PostAsync("", New StringContent("__EVENTTARGET=" & target & form, Nothing, "application/x-www-form-urlencoded")).Result
        ' The redirect target comes before the body, so a pattern can anchor it with ^ and end it
        ' at the body's opening <.
        Return response.Headers.Location?.OriginalString & response.Content.ReadAsStringAsync().Result
    End Function

    <Theory>
    <InlineData("J1", 0, "^/hosts/edithostjob\.aspx\?DiscoveryJobID=1<")>
    <InlineData("J2", 0, "^/passwords/discovery/editresourcesjob\.aspx\?DiscoveryJobID=2<")>
    <InlineData("J3 x", 0, "^/passwords/discovery/editaddiscoveryjob\.aspx\?DiscoveryJobID=3<")>
    <InlineData("J4", 0, "^/passwords/discovery/editaccountjob\.aspx\?DiscoveryJobID=4<")>
    <InlineData("View Permissions", 0, "^/hosts/discoverypermissions\.aspx\?DiscoveryJobID=1&JobName=J1<")>
    <InlineData("View Permissions", 2, "^/passwords/discovery/permissions\.aspx\?DiscoveryJobID=3&JobName=J3\+x<")>
    <InlineData("View Discovery Job History", 2, "^/passwords/discovery/viewhistory\.aspx\?DiscoveryJobID=3&JobName=J3\+x&JobType=Accounts&NavFrom=Admin<")>
    <InlineData("Run Discovery Job Now", 0, "J1"" NextRun=")>
    <InlineData("Run Discovery Job Now", 1, "J2"" Status=")>
    <InlineData("Toggle Status - Enabled or Disabled", 0, "J1"" Status=""Disabled")>
    <InlineData("Delete", 0, "^(?![\s\S]*J1[<""])")>
    Public Sub LinkDoesItsJob(ByVal link As String, ByVal row As Integer, ByVal pattern As String)
        ' The saved file is appended so patterns can check it too; Delete passes only when J1
        ' followed by < or a quote appears nowhere.
        Assert.Matches(pattern, Click(Open(Jobs), link, row) & IO.File.ReadAllText(DataFile))
    End Sub

    <Fact>
    Public Sub PageSizeIsSavedAndAppliedOnTheNextVisit()
        Dim html As String = Open(Enumerable.Range(1, 26).Select(Function(i) i & ",J" & i & ",Enabled,Hosts"))
        Assert.Contains("Grid Settings Successfully Saved.", Click(html, "GridActionsComboBox", form:="&GridActionsComboBox=25"))
        ' With 26 jobs and a saved size of 25, the next fresh request shows J25 but not J26.
        Assert.Matches(">J25<(?![\s\S]*>J26<)", Client.GetStringAsync("").Result)
    End Sub

    <Fact>
    Public Sub TimerTickShowsANewJob()
        ' The page is rendered with one job and then the file gains all four, so the tick must
        ' reload from the file to show J2.
        Dim html As String = Open(Jobs.Take(1))
        Open(Jobs)
        Assert.Contains(">J2<", Click(html, "Timer1"))
    End Sub

    <Fact>
    Public Sub DisableLinkButtonMakesTheLinkInert()
        Dim link As New System.Web.UI.WebControls.LinkButton With {.OnClientClick = "go()"}
        link.Attributes("href") = "#"
        admin_accountdiscovery_default.DisableLinkButton(link)
        Assert.Equal("||False|stLink_Disabled", String.Join("|", link.Attributes("href"), link.OnClientClick, link.Enabled, link.CssClass))
    End Sub

End Class
