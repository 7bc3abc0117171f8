' Lists discovery jobs in a Telerik grid for administrators and routes each job action to the
' matching handler or page. The first, non-postback load checks the session, injects CSS, restores
' the saved grid layout and marks the user as having come from administration. Grid rows come from
' DiscoveryJob.QueryDiscoveryJobs_SecurityAdmin, both on demand and on each timer tick. Grid
' commands and menu items pack job fields into one string split on "¿". Run, toggle and delete act
' in place and then rebind; edit, permissions and history redirect with the job ID in the query
' string.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports Passwordstate

Partial Public Class admin_accountdiscovery_default
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents RadScriptManager1 As Telerik.Web.UI.RadScriptManager
    Protected WithEvents Timer1 As System.Web.UI.Timer
    Protected WithEvents RadAjaxManager1 As Telerik.Web.UI.RadAjaxManager
    Protected WithEvents Image2 As System.Web.UI.WebControls.Image
    Protected WithEvents RadGrid1 As Telerik.Web.UI.RadGrid
    Protected WithEvents GridActionsComboBox As Telerik.Web.UI.RadComboBox
    Protected WithEvents GridActions As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents MainPanel As Telerik.Web.UI.RadAjaxPanel
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get

    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ' -------------------------------------------------------------------------------------

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request, not on postbacks from the grid, combo box or timer.
        If Page.IsPostBack = False Then

            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            ' The "DiscoveryJobs" key and screen resolution must match those passed to
            ' SaveGridSettings in the combo handler, or saved layouts will not be found.
            GridSetting.LoadGridSettings("DiscoveryJobs", Session("ScreenResolution"), RadGrid1)

            Session("NavigatedFromAdministration") = "True"

            ' Under late binding, a missing session value compares as False, which leaves the
            ' layout actions enabled.
            If Session("PassiveNode") = True Then
                GridActionsComboBox.Enabled = False
            End If

        End If

    End Sub


    Protected Sub RadGrid1_ItemCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand

        ' The argument is "ID¿Type". For example, "42¿Hosts" redirects to
        ' /hosts/edithostjob.aspx?DiscoveryJobID=42. An argument without the separator throws at
        ' splitArray(1).
        If e.CommandName = "EditDiscoveryJob" Then

            Dim splitArray As String() = e.CommandArgument.ToString.Split("¿")

            ' Set before the redirect because Response.Redirect ends the response, so nothing
            ' after it in this branch runs.
            Session("JobType") = splitArray(1)

            If splitArray(1) = "Hosts" Then
                Response.Redirect("/hosts/edithostjob.aspx?DiscoveryJobID=" & splitArray(0))
            ElseIf splitArray(1) = "Dependencies" Then
                Response.Redirect("/passwords/discovery/editresourcesjob.aspx?DiscoveryJobID=" & splitArray(0))
            ElseIf splitArray(1) = "Active Directory Accounts" Then
                Response.Redirect("/passwords/discovery/editaddiscoveryjob.aspx?DiscoveryJobID=" & splitArray(0))
            Else
                Response.Redirect("/passwords/discovery/editaccountjob.aspx?DiscoveryJobID=" & splitArray(0))
            End If

        End If

    End Sub

    Protected Sub GridActionsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadComboBoxSelectedIndexChangedEventArgs) Handles GridActionsComboBox.SelectedIndexChanged

        Dim selectedValue As String = GridActionsComboBox.SelectedValue

        ' "0" shows all rows, and "Save" keeps the current page size. Any other value becomes the
        ' page size: "50" turns paging on with 50 rows.
        If selectedValue = "0" Then
            RadGrid1.AllowPaging = False
        ElseIf selectedValue = "Save" Then
            ' The integer PageSize is converted to a string so it can be saved as the chosen
            ' value.
            selectedValue = RadGrid1.PageSize
        Else
            RadGrid1.AllowPaging = True
            RadGrid1.PageSize = selectedValue
        End If

        GridSetting.SaveGridSettings("DiscoveryJobs", Session("ScreenResolution"), RadGrid1, selectedValue)

        ' Returning to page 0 avoids an index past the last page after the page size grows.
        RadGrid1.CurrentPageIndex = 0
        RadGrid1.Rebind()

        ' Resetting the combo to its prompt lets the same action be picked again and raise the
        ' event.
        GridActionsComboBox.SelectedValue = "Grid Layout Actions..."


        Dim scriptBlock As String = "displayPopupMessage('Grid Settings Successfully Saved.');"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "runJavaScript", scriptBlock, True)

    End Sub

    Protected Sub RadMenu1_ItemClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadMenuEventArgs)

        ' Fields are indexed by position: 0 is the ID, 1 the name, 2 the size, 4 the status and 5
        ' the type. Index 3 is not read here, and a value with fewer than six parts throws.
        Dim splitArray As String() = e.Item.Value.Split("¿")

        Dim jobID As String = splitArray(0)
        Dim name As String = splitArray(1)
        Dim size As String = splitArray(2)
        Dim status As String = splitArray(4)
        Dim type As String = splitArray(5)

        Dim newType As String = ""

        ' The match ignores case. For example, "Active Directory Accounts" becomes "Accounts" for
        ' the history page, while "Hosts" passes through unchanged.
        If type.ToLower.Contains("account") Then
            newType = "Accounts"
        Else
            newType = type
        End If

        ' Cases match the menu item's displayed text, so renaming an item in markup leaves its
        ' action unhandled.
        Select Case e.Item.Text
            Case "Run Discovery Job Now"
                DiscoveryJob.RunDiscoveryJobNow(jobID, status)
                RadGrid1.Rebind()

            Case "Toggle Status - Enabled or Disabled"
                DiscoveryJob.ToggleDiscoveryJob(jobID, name, size)
                RadGrid1.Rebind()

            Case "View Permissions"
                Dim linkUrl As String = ""
                ' Only the exact type "Hosts" uses the host permissions page.
                If type = "Hosts" Then
                    linkUrl = "/hosts/discoverypermissions.aspx?DiscoveryJobID=" & jobID & "&JobName=" & HttpContext.Current.Server.UrlEncode(name)
                Else
                    linkUrl = "/passwords/discovery/permissions.aspx?DiscoveryJobID=" & jobID & "&JobName=" & HttpContext.Current.Server.UrlEncode(name)
                End If
                Response.Redirect(linkUrl)

            Case "View Discovery Job History"
                Dim linkUrl As String = "/passwords/discovery/viewhistory.aspx?DiscoveryJobID=" & jobID & "&JobName=" & HttpContext.Current.Server.UrlEncode(name) & "&JobType=" & HttpContext.Current.Server.UrlEncode(newType) & "&NavFrom=Admin"
                Response.Redirect(linkUrl)

            Case "Delete"
                DiscoveryJob.DeleteDiscoveryJob(jobID, name)
                RadGrid1.Rebind()

        End Select

    End Sub

    ' -------------------------------------------------------------------------------------

    Public Shared Sub DisableLinkButton(ByVal linkButton As LinkButton)
        ' Removing href and clearing OnClientClick stops both server navigation and client script,
        ' and the gray styling makes the link look inert.
        linkButton.Attributes.Remove("href")
        linkButton.Attributes.CssStyle(HtmlTextWriterStyle.Cursor) = "default"
        linkButton.Attributes.CssStyle(HtmlTextWriterStyle.Color) = "gray"
        linkButton.CssClass = "stLink_Disabled"
        If linkButton.Enabled = True Then
            linkButton.Enabled = False
        End If
        If linkButton.OnClientClick IsNot Nothing Then
            linkButton.OnClientClick = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Raised by every Rebind call, so each action above re-queries the job list.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = DiscoveryJob.QueryDiscoveryJobs_SecurityAdmin("")
    End Sub

    Protected Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' Each tick re-queries and rebinds, so job status changes appear without user action.
        RadGrid1.DataSource = DiscoveryJob.QueryDiscoveryJobs_SecurityAdmin("")
        RadGrid1.Rebind()

    End Sub


End Class
