' Stand-in for the Telerik.Web.UI control library, which no registry serves: only the members
' that Default.aspx and its code-behind use, doing that work on System.Web's own controls.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadAjaxLoadingPanel
    Inherits Panel

    Public Sub New()
        Style("display") = "none"
    End Sub
End Class

Public Class GridNeedDataSourceEventArgs
    Inherits EventArgs
End Class

' A GridView that asks for its data through NeedDataSource: on Rebind, or before rendering when
' nothing rebound it in this request.
Public Class RadGrid
    Inherits GridView

    Private rebound As Boolean

    Public Sub New()
        EmptyDataText = "No records to display."
    End Sub

    Public Event NeedDataSource(ByVal source As Object, ByVal e As GridNeedDataSourceEventArgs)

    Public Sub Rebind()
        RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
        DataBind()
        rebound = True
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        If Not rebound Then Rebind()
        MyBase.OnPreRender(e)
    End Sub
End Class

Public Class AjaxRequestEventArgs
    Inherits EventArgs

    Public Property Argument As String
End Class

Public Class AjaxSettingsCollection
    Friend ReadOnly UpdatedControls As New List(Of Control)

    Public Sub AddAjaxSetting(ByVal ajaxifiedControl As Control, ByVal updatedControl As Control)
        UpdatedControls.Add(updatedControl)
    End Sub
End Class

' Client side: a Sys.Component under the manager's ClientID whose ajaxRequest(argument) posts the
' form in the background and swaps in the controls that the answer names as updated.
' Server side: raises AjaxRequest and renders the updated controls' client IDs.
Public Class RadAjaxManager
    Inherits Control
    Implements IPostBackEventHandler

    Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection()
    Public Property DefaultLoadingPanelID As String

    Public Event AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs)

    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        RaiseEvent AjaxRequest(Me, New AjaxRequestEventArgs With {.Argument = eventArgument})
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        Dim panel = NamingContainer.FindControl(DefaultLoadingPanelID)
        Page.ClientScript.RegisterStartupScript(GetType(RadAjaxManager), ClientID, String.Format(
            "(function (id, target, panel) {{ var c = new Sys.Component(); c.set_id(id);" &
            " c.ajaxRequest = function (argument) {{ var f = document.forms[0], d = new FormData(f);" &
            " d.set('__EVENTTARGET', target); d.set('__EVENTARGUMENT', argument); panel.style.display = '';" &
            " fetch(f.action, {{ method: 'POST', body: new URLSearchParams(d) }}).then(r => r.text()).then(t => {{" &
            " var n = new DOMParser().parseFromString(t, 'text/html');" &
            " n.getElementById(id).dataset.updated.split(' ').concat(Array.from(n.querySelectorAll('input[type=hidden]'), i => i.id))" &
            ".forEach(u => {{ var o = document.getElementById(u), r = n.getElementById(u); if (o && r) o.replaceWith(r); }});" &
            " panel.style.display = 'none'; }}); }}; Sys.Application.addComponent(c); }})('{0}', '{1}', document.getElementById('{2}'));",
            ClientID, UniqueID, panel.ClientID), True)
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
        writer.AddAttribute("data-updated", String.Join(" ", AjaxSettings.UpdatedControls.Select(Function(c) c.ClientID)))
        writer.RenderBeginTag(HtmlTextWriterTag.Span)
        writer.RenderEndTag()
    End Sub
End Class
