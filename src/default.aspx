<%@ Page AutoEventWireup="false" Inherits="admin_accountdiscovery_default" %>
<%@ Register TagPrefix="telerik" Namespace="Telerik.Web.UI" Assembly="Telerik.Web.UI" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<asp:Literal ID="litHead" runat="server" />
<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server"><script>function displayPopupMessage(message) { alert(message); }</script></telerik:RadCodeBlock>
</head>
<body>
<form id="form1" runat="server">
<telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
<asp:Timer ID="Timer1" runat="server" Interval="60000" />
<h1>Discovery Jobs</h1>
<telerik:RadAjaxPanel ID="MainPanel" runat="server">
<div id="GridActions" runat="server">
<telerik:RadComboBox ID="GridActionsComboBox" runat="server" AutoPostBack="true">
<asp:ListItem>Grid Layout Actions...</asp:ListItem>
<asp:ListItem>10</asp:ListItem>
<asp:ListItem>25</asp:ListItem>
<asp:ListItem Text="All" Value="0" />
<asp:ListItem>Save</asp:ListItem>
</telerik:RadComboBox>
</div>
<telerik:RadGrid ID="RadGrid1" runat="server" AutoGenerateColumns="false">
<Columns>
<asp:TemplateField HeaderText="Name"><ItemTemplate>
<asp:LinkButton runat="server" Text='<%# Eval("JobName") %>' CommandName="EditDiscoveryJob" CommandArgument='<%# String.Concat(Eval("DiscoveryJobID"), "¿", Eval("JobType")) %>' />
</ItemTemplate></asp:TemplateField>
<asp:BoundField DataField="JobType" HeaderText="Type" />
<asp:BoundField DataField="Status" HeaderText="Status" />
<asp:BoundField DataField="NextRun" HeaderText="Next Run" />
<asp:TemplateField HeaderText="Actions"><ItemTemplate>
<telerik:RadMenu ID="RadMenu1" runat="server" OnItemClick="RadMenu1_ItemClick">
<telerik:RadMenuItem runat="server" Text="Run Discovery Job Now" Value='<%# String.Join("¿", Eval("DiscoveryJobID"), Eval("JobName"), Eval("Size"), Eval("NextRun"), Eval("Status"), Eval("JobType")) %>' /> |
<telerik:RadMenuItem runat="server" Text="Toggle Status - Enabled or Disabled" Value='<%# String.Join("¿", Eval("DiscoveryJobID"), Eval("JobName"), Eval("Size"), Eval("NextRun"), Eval("Status"), Eval("JobType")) %>' /> |
<telerik:RadMenuItem runat="server" Text="View Permissions" Value='<%# String.Join("¿", Eval("DiscoveryJobID"), Eval("JobName"), Eval("Size"), Eval("NextRun"), Eval("Status"), Eval("JobType")) %>' /> |
<telerik:RadMenuItem runat="server" Text="View Discovery Job History" Value='<%# String.Join("¿", Eval("DiscoveryJobID"), Eval("JobName"), Eval("Size"), Eval("NextRun"), Eval("Status"), Eval("JobType")) %>' /> |
<telerik:RadMenuItem runat="server" Text="Delete" Value='<%# String.Join("¿", Eval("DiscoveryJobID"), Eval("JobName"), Eval("Size"), Eval("NextRun"), Eval("Status"), Eval("JobType")) %>' />
</telerik:RadMenu>
</ItemTemplate></asp:TemplateField>
</Columns>
</telerik:RadGrid>
</telerik:RadAjaxPanel>
</form>
</body>
</html>
