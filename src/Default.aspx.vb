' Shows running processes by ID and name in a Telerik grid, optionally narrowed to one exact
' process name. An AJAX request whose argument starts with "Filter" sets that name and rebinds the
' grid, which raises NeedDataSource to rebuild the query. Page_Load clears the name on every
' request, so a filter lasts only for the request that set it.
Imports System
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls
Imports Telerik.Web.UI
Imports System.Diagnostics

Partial Public Class _Default
    Inherits System.Web.UI.Page

    Dim filterOption As String


    Protected Sub Page_Load(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Me.Load
        filterOption = String.Empty
    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource

        Dim proc = From p In Process.GetProcesses() Where String.Equals(p.ProcessName, filterOption) Select ID = p.Id, p.ProcessName

        If Not String.Equals(filterOption, String.Empty) Then
            ' String.Equals compares ordinally, so "notepad" does not match "Notepad".
            proc = From p In Process.GetProcesses() Where String.Equals(p.ProcessName, filterOption) Select ID = p.Id, p.ProcessName
        Else
            proc = From p In Process.GetProcesses() Select ID = p.Id, p.ProcessName
        End If

        ' The query runs only when the grid enumerates it during binding.
        RadGrid1.DataSource = proc


    End Sub

    Protected Sub RadScriptManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.Web.UI.AjaxRequestEventArgs) Handles RadScriptManager1.AjaxRequest

        If e.Argument.StartsWith("Filter") Then
            RadScriptManager1.AjaxSettings.AddAjaxSetting(RadScriptManager1, RadGrid1)
            ' For example, "Filter:notepad" leaves "notepad".
            filterOption = e.Argument.Replace("Filter:", String.Empty)
            RadGrid1.Rebind()
        End If

    End Sub
End Class
