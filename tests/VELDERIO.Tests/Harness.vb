Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Xml.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts each test on fresh data: the FileTrac stand-in on a copy of its seed file and a free
''' port, the QuickBooks stand-in's default company file from its seed, and the settings at their
''' defaults with WebServiceURL pointed at the stand-in.
''' </summary>
Public MustInherit Class Harness
    Implements IDisposable

    Protected Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Protected ReadOnly DataFile As String
    Private ReadOnly work As String
    Private service As Process

    Protected Sub New()
        work = Path.Combine(Path.GetTempPath(), "velderio-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(work, "downloads"))
        DataFile = Path.Combine(work, "VELDERIOData.xml")
        File.Copy(Path.Combine(Root, "stubs", "VELDERIOService", "VELDERIOData.xml"), DataFile)
        File.Copy(Path.Combine(Root, "stubs", "QBFC7Lib", "QBCompany.xml"), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml"), True)

        For Each setting As Global.System.Configuration.SettingsProperty In Global.VELDERIO.My.Settings.Properties
            Global.VELDERIO.My.Settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
        Next
        StartFileTrac()
        If Directory.Exists(General.LogFolder) Then Directory.Delete(General.LogFolder, True)
    End Sub

    Private Sub StartFileTrac()
        Dim port As Integer = FreePort()
        service = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Root, "stubs", "VELDERIOService", "bin", "Debug", "net48", "VELDERIOService.exe") & """ " & port & " """ & DataFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        service.StandardOutput.ReadLine()
        Global.VELDERIO.My.Settings("WebServiceURL") = "http://127.0.0.1:" & port & "/VELDERIOService.asmx"
    End Sub

    ''' <summary>
    ''' Changes rows of the FileTrac stand-in's data file. The stand-in reads the file only when it
    ''' starts, so it is started again on the changed file.
    ''' </summary>
    Protected Sub EditFileTrac(ByVal edit As Action(Of XElement))
        service.Kill()
        service.WaitForExit()
        Dim doc As XDocument = XDocument.Load(DataFile)
        edit(doc.Root)
        doc.Save(DataFile)
        StartFileTrac()
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>
    ''' What frmLogin leaves behind after a good login of the seed user of a company.
    ''' </summary>
    Protected Shared Sub Login(ByVal companyID As String)
        General.CompanyID = companyID
        General.UserName = clsCryptography.Encrypt("admin")
        General.Password = clsCryptography.Encrypt("admin")
        General.GetACID()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        service.Kill()
        service.WaitForExit()
        Directory.Delete(work, True)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub
End Class

''' <summary>
''' Answers the program's modal windows as its user would while an action runs: a timer on the
''' test's thread ticks inside every modal loop, records each message box's text and answers it,
''' and hands any other dialog, each time it is on top, to the handler given for its type.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public MessageAnswer As DialogResult = DialogResult.Yes
    Private ReadOnly handlers As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly handling As New HashSet(Of Form)

    Public Sub Answer(Of T As Form)(ByVal handler As Action(Of T))
        handlers(GetType(T)) = Sub(f) handler(CType(f, T))
    End Sub

    Public Sub Run(ByVal action As Action)
        Messages.Clear()
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
            handlers.Clear()
            MessageAnswer = DialogResult.Yes
        End Try
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing OrElse handling.Contains(top) Then Return
        If top.GetType().Name = "MessageBoxForm" Then
            Messages.Add(CStr(top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top)))
            Dim buttons As MessageBoxButtons = CType(top.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top), MessageBoxButtons)
            top.DialogResult = If(buttons = MessageBoxButtons.YesNo, MessageAnswer, DialogResult.OK)
            top.Close()
        ElseIf handlers.ContainsKey(top.GetType()) Then
            ' Posted to the window's own message loop, because the timer does not tick while this
            ' tick runs: so the windows that the handler opens are answered too. A handler that
            ' throws is recorded where the test looks and closes its window, instead of hanging.
            Dim handler As Action(Of Form) = handlers(top.GetType())
            handling.Add(top)
            top.BeginInvoke(New Action(Sub()
                                           Try
                                               handler(top)
                                           Catch ex As Exception
                                               Messages.Add(ex.ToString())
                                               top.Close()
                                           Finally
                                               handling.Remove(top)
                                           End Try
                                       End Sub))
        End If
    End Sub
End Module
