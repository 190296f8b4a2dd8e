Imports System.Diagnostics
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports UWTC_Configurator

' The wizard's tests drive one window at a time on the test thread.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in transmitter (stubs/UWTCTransmitter) on a pseudo-terminal, with its settings file
''' and its log of what the wizard sent.
''' </summary>
Friend NotInheritable Class StandIn
    Implements IDisposable

    Private ReadOnly _process As Process
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "uwtc-" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly Port As String

    ''' <param name="files">The logger's files as the stand-in's --files JSON, or Nothing.</param>
    Friend Sub New(ByVal deviceId As String, Optional ByVal options As String = "", Optional ByVal files As String = Nothing)
        Directory.CreateDirectory(Folder)
        If files IsNot Nothing Then
            System.IO.File.WriteAllText(Path.Combine(Folder, "files.json"), files)
            options &= " --files " & Quote(Path.Combine(Folder, "files.json"))
        End If
        Dim info As New ProcessStartInfo("python3")
        info.Arguments = Quote(Script()) & " " & deviceId & " " & options &
            " --state " & Quote(Path.Combine(Folder, "state.json")) & " --log " & Quote(Path.Combine(Folder, "log.txt"))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        _process = Process.Start(info)
        Port = _process.StandardOutput.ReadLine()
    End Sub

    Friend Shared Function Quote(ByVal text As String) As String
        Return """" & text & """"
    End Function

    Friend Shared Function Script() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(folder, "stubs", "UWTCTransmitter"))
            folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
        End While
        Return Path.Combine(folder, "stubs", "UWTCTransmitter", "uwtc_transmitter.py")
    End Function

    ''' <summary>A setting the device holds now; section is modem, modem915 or settings.</summary>
    Friend Function Setting(ByVal section As String, ByVal name As String) As String
        Dim json = System.IO.File.ReadAllText(Path.Combine(Folder, "state.json"))
        json = json.Substring(json.IndexOf("""" & section & """: {"))
        json = json.Substring(0, json.IndexOf("}"))
        Return Regex.Match(json, """" & name & """: ""([^""]*)""").Groups(1).Value
    End Function

    Friend Function State() As String
        Return System.IO.File.ReadAllText(Path.Combine(Folder, "state.json"))
    End Function

    Friend Function Log() As String
        Dim file = Path.Combine(Folder, "log.txt")
        Return If(System.IO.File.Exists(file), System.IO.File.ReadAllText(file), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' One wizard window, shown as the program shows it, looking at the stand-in's port. A timer on
''' the test thread closes the message boxes the wizard raises (their texts land in Boxes) and
''' hands other dialogs to OnDialog.
''' </summary>
Friend NotInheritable Class WizardRun
    Implements IDisposable

    Friend ReadOnly Wizard As New dlgCWiz
    Friend ReadOnly Boxes As New List(Of String)
    Friend OnDialog As Action(Of Form)
    Friend Shared Echo As Boolean
    Private WithEvents _watch As New Timer With {.Interval = 100}
    Private _inDialog As Boolean

    Friend Sub New(ByVal port As String)
        Wizard.Show()
        ' Load listed the machine's ports; the wizard scans the stand-in's instead.
        Wizard.USBSerialPorts.Clear()
        Wizard.USBSerialPorts.Add(port)
        _watch.Start()
    End Sub

    ''' <summary>Clicks Next; returns when the step's serial work is done.</summary>
    Friend Sub NextStep(Optional ByVal times As Integer = 1)
        For i = 1 To times
            Assert.True(Wizard.btnNext.Enabled, "Next is disabled at step " & Wizard.ProcStep & ": " & Wizard.lblDescription.Text & String.Join(" | ", Boxes))
            Wizard.btnNext.PerformClick()
        Next
    End Sub

    ''' <summary>Welcome, connect, set up, link, read settings: the wizard stands on its options page.</summary>
    Friend Sub ToOptions()
        NextStep(4)
    End Sub

    Friend ReadOnly Property Description As String
        Get
            Return Wizard.lblDescription.Text
        End Get
    End Property

    Friend Function ControlNamed(ByVal text As String) As Control
        Return Wizard.Controls.Cast(Of Control).First(Function(c) c.Text = text)
    End Function

    Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _watch.Tick
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If open Is Wizard Then Continue For
            If TypeOf open Is LoggingOptionsForm Then
                If _inDialog OrElse OnDialog Is Nothing Then Continue For
                _inDialog = True
                Try
                    OnDialog(open)
                Finally
                    _inDialog = False
                End Try
            Else
                Boxes.Add(MessageText(open))
                If Echo Then Console.WriteLine(Boxes.Last())
                open.Close()
            End If
        Next
    End Sub

    Friend Shared Function MessageText(ByVal box As Form) As String
        Dim text = box.Text
        For Each field In box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) Then text &= ": " & CStr(field.GetValue(box))
        Next
        Return text
    End Function

    ''' <summary>Pumps the test thread's messages until the condition holds or 30 s pass.</summary>
    Friend Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(30)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _watch.Stop()
        Wizard.Close()
        Wizard.Dispose()
    End Sub
End Class
