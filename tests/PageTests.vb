Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' Serves the page as ./start does, and starts a process of the test's own to find in the grid.
Public Class Host
    Implements IDisposable

    Public Const Url = "http://127.0.0.1:8080/Default.aspx"
    ''' <summary>
    ''' Runs for ten minutes, long enough to outlast the tests; its id and the name sleep are what
    ''' the grid must show, and Dispose kills it.
    ''' </summary>
    Public ReadOnly Sleeper As Process = Process.Start("sleep", "600")
    ''' <summary>
    ''' Four directory levels up from the build output directory is the folder that holds start.
    ''' </summary>
    Private ReadOnly start As Process = Process.Start(New ProcessStartInfo("bash", AppDomain.CurrentDomain.BaseDirectory & "/../../../../start") With {.UseShellExecute = False})
    Private ReadOnly viewState As String

    Public Sub New()
        ' Up to 300 tries one second apart give the server about five minutes to come up; a
        ' WebException means it is not answering yet.
        For attempt = 1 To 300
            Try
                ' The view state from this first GET is kept and sent back with every AjaxRequest
                ' post.
                viewState = Regex.Match(New WebClient().DownloadString(Url), "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(1000)
            End Try
        Next
    End Sub

    ' Posts the form as the AJAX manager's client ajaxRequest does.
    Public Function AjaxRequest(ByVal argument As String) As String
        ' __EVENTTARGET names the control whose data-updated attribute Updated reads, and the
        ' argument is passed on unchanged.
        Dim form As New NameValueCollection From {{"__VIEWSTATE", viewState}, {"__EVENTTARGET", "RadScriptManager1"}, {"__EVENTARGUMENT", argument}}
        Return Encoding.UTF8.GetString(New WebClient().UploadValues(Url, form))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Signals the bash process running start, then waits for it to end before the sleeper is
        ' killed.
        Process.Start("kill", start.Id.ToString()).WaitForExit()
        start.WaitForExit()
        Sleeper.Kill()
    End Sub
End Class

Public Class PageTests
    Implements IClassFixture(Of Host)

    Private ReadOnly host As Host

    Public Sub New(ByVal host As Host)
        Me.host = host
    End Sub

    Private Shared Function Rows(ByVal html As String) As List(Of String)
        ' Each pair of adjacent cells holding a number and then text becomes "id name"; for
        ' example, <td>42</td><td>sleep</td> gives "42 sleep".
        Return Regex.Matches(html, "<td>(\d+)</td><td>([^<]*)</td>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value).ToList()
    End Function

    Private Shared Function Updated(ByVal html As String) As String
        ' The pattern expects id before data-updated, the order Render writes them; if nothing
        ' matches, the result is an empty string.
        Return Regex.Match(html, "id=""RadScriptManager1"" data-updated=""([^""]*)""").Groups(1).Value
    End Function

    Private Sub AssertEveryProcess(ByVal html As String)
        Dim found = Rows(html)
        Assert.Contains(host.Sleeper.Id & " sleep", found)
        ' The test process's own row is matched by id alone, because its name depends on the
        ' runner.
        Assert.Contains(found, Function(row) row.StartsWith(Process.GetCurrentProcess().Id & " "))
    End Sub

    <Fact>
    Public Sub PageListsEveryProcessWithItsIdAndName()
        AssertEveryProcess(New WebClient().DownloadString(Host.Url))
    End Sub

    <Fact>
    Public Sub FilterListsOnlyProcessesOfThatExactName()
        Dim html = host.AjaxRequest("Filter:sleep")
        Dim found = Rows(html)
        Assert.Contains(host.Sleeper.Id & " sleep", found)
        ' Assert.All passes on an empty list, so the Contains above is what proves that rows came
        ' back.
        Assert.All(found, Sub(row) Assert.EndsWith(" sleep", row))
        Assert.Equal("RadGrid1", Updated(html))
    End Sub

    ''' <summary>
    ''' Refresh updates no control, yet the grid still lists every process, because RadGrid rebinds
    ''' in OnPreRender when nothing rebound it.
    ''' </summary>
    <Theory>
    <InlineData("Filter:", "RadGrid1")>
    <InlineData("Refresh", "")>
    Public Sub EmptyFilterOrOtherArgumentListsEveryProcess(ByVal argument As String, ByVal updatedControls As String)
        Dim html = host.AjaxRequest(argument)
        AssertEveryProcess(html)
        Assert.Equal(updatedControls, Updated(html))
    End Sub
End Class
