Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The stand-in update server in its own process, reached as the standard proxy, with the files
''' it serves in a folder of its own.
''' </summary>
Public NotInheritable Class UpdateServerFixture
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per fixture keeps each run's served files in a folder of its own.
    ''' </summary>
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "update-server-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim port As Integer = FreePort()
        ' Passes the port and the folder as arguments, quoted so that paths with spaces stay
        ' whole; output is redirected so it can be read below.
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") & """ " & port & " """ & Folder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Waits for the server's first output line before any test sends a request.
        server.StandardOutput.ReadLine()
        ' Sets the default proxy for the whole process, so requests that use it go to this port
        ' whatever host they name.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free loopback port, and the listener is stopped
    ''' so another process can take that port.
    ''' </summary>
    Friend Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>
    ''' Overwrites both files, so each test serves only what it last wrote; the version is the two
    ''' numbers split by a line feed, as in the theory data.
    ''' </summary>
    Friend Sub Serve(ByVal version As String, ByVal changes As String)
        File.WriteAllText(Path.Combine(Folder, "version.txt"), version)
        File.WriteAllText(Path.Combine(Folder, "changes.txt"), changes)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed before the folder is deleted, so the server has stopped serving by
        ' the time its files are removed.
        server.Kill()
        Directory.Delete(Folder, True)
    End Sub

End Class

''' <summary>The update check and the Update button.</summary>
Public Class UpdateTests
    Implements IClassFixture(Of UpdateServerFixture)

    Private ReadOnly server As UpdateServerFixture

    Public Sub New(ByVal server As UpdateServerFixture)
        Me.server = server
    End Sub

    ' With current 3.7: a higher minor version is an update, a higher revision only when the
    ' minor version is not lower, and the same version is none.
    <Theory>
    <InlineData("4" & vbLf & "2", True)>
    <InlineData("3" & vbLf & "9", True)>
    <InlineData("2" & vbLf & "9", False)>
    <InlineData("3" & vbLf & "7", False)>
    Public Sub CheckForUpdatesEnablesTheUpdateButtonForANewerServerVersion(ByVal serverVersion As String, ByVal newer As Boolean)
        ' The changes are empty because only the version decides the result here.
        server.Serve(serverVersion, "")
        Using host As New HostedToolbar()
            ' For example, "3" and "9" against 3.7 is newer, while "2" and "9" is not, because its
            ' minor version is lower.
            Assert.Equal(newer, host.Toolbar.CheckForUpdates(3, 7))
            Assert.Equal(newer, host.Toolbar.Update.Enabled)
            Assert.Equal(If(newer, "Updates are available. Click to download", "No updates are currently available"), host.Toolbar.UpdateTooltip)
        End Using
    End Sub

    <Fact>
    Public Sub UnreachableServerSaysSoAndLeavesTheUpdateButtonDisabled()
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' The port was just released with nothing listening on it, so the connection fails.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & UpdateServerFixture.FreePort())
        Try
            Using host As New HostedToolbar()
                ' The answer is set up before the call because the call waits in a modal message
                ' box, and the answer's timer closes that box.
                Dim answer As New DialogAnswer("OK")
                Assert.False(host.Toolbar.CheckForUpdates(3, 7))
                Assert.Equal("Cannot connect to server", answer.Shown)
                Assert.False(host.Toolbar.Update.Enabled)
                Assert.Equal("No updates are currently available", host.Toolbar.UpdateTooltip)
            End Using
        Finally
            ' Restored so later tests in this class reach the fixture's server again.
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Fact>
    Public Sub UpdateButtonShowsTheChangesAndRaisesUpdateButtonClickedOnOkOnly()
        server.Serve("4" & vbLf & "2", "Version 6.4.2" & vbLf & "- Faster export")
        Using host As New HostedToolbar()
            host.Toolbar.CheckForUpdates(3, 7)
            Dim answer As New DialogAnswer("OK")
            HostedToolbar.Click(host.Toolbar.Update)
            Assert.Equal("Version 6.4.2" & vbLf & "- Faster export" & vbCrLf & vbCrLf & "Do you want to update now?", answer.Shown)
            Assert.Contains("UpdateButtonClicked", host.Events)
            ' Cleared so that the check after Cancel sees only events from the second click.
            host.Events.Clear()
            answer = New DialogAnswer("Cancel")
            HostedToolbar.Click(host.Toolbar.Update)
            Assert.NotNull(answer.Shown)
            Assert.DoesNotContain("UpdateButtonClicked", host.Events)
            ' Changes that cannot be had are no text of their own in the question.
            Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & UpdateServerFixture.FreePort())
            Try
                Dim question As DialogAnswer = Nothing
                ' The callback sets up a second answer just before OK closes the error box, so the
                ' question that follows is answered with Cancel.
                answer = New DialogAnswer("OK", Sub(dialog) question = New DialogAnswer("Cancel"))
                HostedToolbar.Click(host.Toolbar.Update)
                Assert.Equal("Cannot connect to server", answer.Shown)
                ' The question starts with the two line breaks alone, with no changes text before
                ' them.
                Assert.Equal(vbCrLf & vbCrLf & "Do you want to update now?", question.Shown)
            Finally
                WebRequest.DefaultWebProxy = proxy
            End Try
        End Using
    End Sub

End Class
