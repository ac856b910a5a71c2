Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml

''' <summary>
''' The mandatory update ends the program (End), so these tests run the real program as a process
''' on a copy of its folder and on an X display of its own, log in through its window with xdotool
''' and read its log.
''' </summary>
Public Class UpdateTests
    Inherits Harness

    Private ReadOnly work As String = Path.Combine(Path.GetDirectoryName(DataFile), "update")
    Private ReadOnly app As String = Path.Combine(work, "app")
    Private xvfb As Process
    Private display As String
    Private url As String

    <Fact>
    Public Sub NewerVersionAtLoginIsDownloadedAndUnpackedByLiveUpdateWhichStartsVelderioAgain()
        ' A stand-in of its own that reports a newer version and serves a package with a new file.
        Dim service As Process = StartService("1.0.1.0")
        Directory.CreateDirectory(Path.Combine(work, "package"))
        File.WriteAllText(Path.Combine(work, "package", "ReleaseNotes.txt"), "1.0.1.0")
        ZipFile.CreateFromDirectory(Path.Combine(work, "package"), Path.Combine(work, "svc", "downloads", "VELDERIO_Update.zip"))
        Try
            StartProgram(url)
            Assert.True(WaitFor(Function() Named("Update Information").Any(), 30), "no update message")
            Xdotool("windowfocus", Named("Update Information").First())
            Xdotool("key", "Return")

            Assert.True(WaitFor(Function() File.Exists(Path.Combine(app, "ReleaseNotes.txt")) AndAlso Starts() = 2, 60), "not updated and started again")
            Assert.False(File.Exists(Path.Combine(app, "VELDERIO_Update.zip")))
            Assert.True(WaitFor(Function() Named("Login").Any(), 30), "no login window after the restart")
        Finally
            StopProgram()
            service.Kill()
            service.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' The program is 1.0.0.0: a revision of five digits does not outweigh a lower minor version.
    ''' </summary>
    <Theory>
    <InlineData("1.0.0.0")>
    <InlineData("0.9.0.10000")>
    Public Sub SameOrOlderVersionAtLoginGoesStraightToTheMenu(ByVal version As String)
        Dim service As Process = StartService(version)
        File.WriteAllText(Path.Combine(work, "svc", "downloads", "VELDERIO_Update.zip"), "")
        Try
            StartProgram(url)
            Assert.True(WaitFor(Function() Named("&Invoices").Any(), 30), "no menu")
            Assert.Contains("Logged in user: admin", File.ReadAllText(Path.Combine(app, "Logs", "VELDERIO.log")))
            Assert.False(File.Exists(Path.Combine(app, "VELDERIO_Update.zip")))
            Assert.Equal(1, Starts())
        Finally
            StopProgram()
            service.Kill()
            service.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' A FileTrac stand-in of its own, at url, whose data report the given latest version and
    ''' which serves the packages put in work/svc/downloads.
    ''' </summary>
    Private Function StartService(ByVal pVersion As String) As Process
        Dim svc As String = Path.Combine(work, "svc")
        Directory.CreateDirectory(Path.Combine(svc, "downloads"))
        File.WriteAllText(Path.Combine(svc, "VELDERIOData.xml"), File.ReadAllText(DataFile).Replace("""LatestVersion"" Value=""1.0.0.0""", """LatestVersion"" Value=""" & pVersion & """"))
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        url = "http://127.0.0.1:" & port & "/VELDERIOService.asmx"
        StartService = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Root, "stubs", "VELDERIOService", "bin", "Debug", "net48", "VELDERIOService.exe") & """ " & port & " """ & Path.Combine(svc, "VELDERIOData.xml") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        StartService.StandardOutput.ReadLine()
    End Function

    ''' <summary>
    ''' Copies the program's folder, points its config at the service, starts it on a display of its
    ''' own (its settings kept in the work folder) and logs in to company 1 through the login window.
    ''' </summary>
    Private Sub StartProgram(ByVal pURL As String)
        Dim bin As String = Path.Combine(Root, "VELDERIO", "bin", "Debug", "net48")
        Directory.CreateDirectory(app)
        For Each sFile As String In Directory.GetFiles(bin)
            File.Copy(sFile, Path.Combine(app, Path.GetFileName(sFile)))
        Next
        Dim config As New XmlDocument
        config.Load(Path.Combine(app, "VELDERIO.exe.config"))
        config.SelectSingleNode("//setting[@name='WebServiceURL']/value").InnerText = pURL
        config.Save(Path.Combine(app, "VELDERIO.exe.config"))

        xvfb = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 1280x1024x24") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        display = ":" & xvfb.StandardOutput.ReadLine()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(app, "VELDERIO.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = app}
        info.EnvironmentVariables("DISPLAY") = display
        info.EnvironmentVariables("XDG_DATA_HOME") = work
        Process.Start(info)

        Assert.True(WaitFor(Function() Named("Login").Any(), 60), "no login window")
        Xdotool("windowfocus", Named("Login").First())
        Xdotool("type", "1")
        Xdotool("key", "Tab")
        Xdotool("type", "admin")
        Xdotool("key", "Tab")
        Xdotool("type", "admin")
        Xdotool("key", "Return")
    End Sub

    ''' <summary>
    ''' Ends the program's processes (the one started here and the one LiveUpdate started) and its
    ''' display, and removes the program's copy.
    ''' </summary>
    Private Sub StopProgram()
        For Each p As Process In Process.GetProcesses()
            Try
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(app) Then
                    p.Kill()
                    p.WaitForExit(5000)
                End If
            Catch
            End Try
        Next
        If xvfb IsNot Nothing Then xvfb.Kill()
        If Directory.Exists(app) Then Directory.Delete(app, True)
    End Sub

    Private Function Starts() As Integer
        Dim sLog As String = Path.Combine(app, "Logs", "VELDERIO.log")
        If Not File.Exists(sLog) Then Return 0
        Return File.ReadAllLines(sLog).Count(Function(l) l.EndsWith("***** VELDERIO started *****"))
    End Function

    Private Function Named(ByVal pName As String) As String()
        Return Xdotool("search", "--name", "^" & pName & "$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function Xdotool(ByVal ParamArray pArgs() As String) As String
        Dim info As New ProcessStartInfo("xdotool", String.Join(" ", pArgs.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("DISPLAY") = display
        Dim p As Process = Process.Start(info)
        Xdotool = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Threading.Thread.Sleep(200)
    End Function

    Private Shared Function WaitFor(ByVal pCondition As Func(Of Boolean), ByVal pSeconds As Integer) As Boolean
        Dim until As Date = Now.AddSeconds(pSeconds)
        Do Until pCondition()
            If Now > until Then Return False
            Threading.Thread.Sleep(500)
        Loop
        Return True
    End Function
End Class
