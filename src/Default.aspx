<%@ Page AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="RadAjaxManagerDynamicallySettingsVB._Default" %>
<%@ Register TagPrefix="telerik" Namespace="Telerik.Web.UI" Assembly="Telerik.Web.UI" %>
<!DOCTYPE html>
<html>
<head>
    <title>Processes</title>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
        <script type="text/javascript">
            function filterProcesses() {
                $find("<%= RadScriptManager1.ClientID %>").ajaxRequest("Filter:" + document.getElementById("processName").value);
            }
        </script>
    </telerik:RadCodeBlock>
    <telerik:RadAjaxLoadingPanel ID="LoadingPanel1" runat="server">Loading...</telerik:RadAjaxLoadingPanel>
    <telerik:RadAjaxManager ID="RadScriptManager1" runat="server" DefaultLoadingPanelID="LoadingPanel1" />
    <input type="text" id="processName" />
    <asp:Button ID="Button1" runat="server" Text="Filter" OnClientClick="filterProcesses(); return false;" />
    <telerik:RadGrid ID="RadGrid1" runat="server" />
    </form>
</body>
</html>
