Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Xml

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Shared by every test: the stand-in from stubs/ (on the port that App.config names) and one UI
' thread, where the program's default instances (My.Forms) live as they do in the program.
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of Harness)
End Class

Public Class Harness
    Implements IDisposable

    Public Const Email As String = "user@example.com"
    ' With the characters that a form's fields must have encoded.
    Public Const Password As String = "se&cret+1"
    Const StubUrl As String = "http://127.0.0.1:8054/"

    ' Texts of the message boxes that the UI thread's timer answered (with Yes), in order.
    Public Shared Messages As New List(Of String)
    Shared stub As Process
    Shared host As Form

    Public Sub New()
        ' As under a debugger: a control touched from a thread other than its window's throws.
        Control.CheckForIllegalCrossThreadCalls = True
        StartStub()
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(
            Sub()
                ' The program keeps config.txt and temp.xml in the working directory; the tests run
                ' in a folder of their own, apart from the program's, as a user may start it anywhere.
                Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ddns-tests")).FullName)
                host = New Form()
                Dim handle As IntPtr = host.Handle
                Dim closer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler closer.Tick, AddressOf AnswerMessageBoxes
                closer.Start()
                ready.Set()
                Application.Run()
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopStub()
    End Sub

    Shared Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

    Public Shared Sub StartStub()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ApiStub.exe")
        stub = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 8054 " & Email & " " & Password) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        stub.StandardOutput.ReadLine()
    End Sub

    Public Shared Sub StopStub()
        stub.Kill()
        stub.WaitForExit()
    End Sub

    ' Runs a test's body on the UI thread; an assertion that fails there fails the test.
    Public Shared Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        host.Invoke(Sub()
                        Try
                            body()
                        Catch ex As Exception
                            failure = ex
                        End Try
                    End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' Lets the UI thread run until the condition holds, for ten seconds at the most.
    Public Shared Function Until(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ' The main window as the program starts it: the default instance, shown, with config.txt read
    ' on Load, and its update loop's first round run. An earlier window is closed first, its E-Mail
    ' cleared so that its update loop stays idle.
    Public Shared Function Start(ByVal config As String) As frmMain
        Dim forms = Global.DDNS.My.MyProject.Forms
        forms.frmMain.txtUserName.Text = ""
        forms.frmMain = Nothing
        If config Is Nothing Then File.Delete("config.txt") Else File.WriteAllText("config.txt", config)
        Messages.Clear()
        forms.frmMain.Show()
        Until(Function() False, 1)
        Return forms.frmMain
    End Function

    ' Started with the account saved, so the first automatic update logs in.
    Public Shared Function LoggedIn() As frmMain
        Dim main As frmMain = Start(Email & "|" & Password & "|0.0.0.0|True")
        Assert.True(Until(Function() main.ListBox1.Enabled AndAlso main.btnLogin.Enabled), main.lblCurState.Text)
        Return main
    End Function

    ' Opens the record dialog for a domain with 管理 and runs the body while it is open.
    Public Shared Sub InDialog(ByVal main As frmMain, ByVal domain As String, ByVal body As Action(Of frmManger))
        Dim failure As Exception = Nothing
        Dim wait As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler wait.Tick,
            Sub()
                Dim dialog As frmManger = Application.OpenForms.OfType(Of frmManger)().FirstOrDefault()
                ' Open once Load has put the domain into the title, after any message that it showed.
                If dialog Is Nothing OrElse Not dialog.Visible OrElse Not dialog.Text.EndsWith(domain) Then Return
                wait.Stop()
                Try
                    body(dialog)
                Catch ex As Exception
                    failure = ex
                End Try
                dialog.Close()
            End Sub
        main.ListBox1.SelectedItem = domain
        wait.Start()
        main.btnManger.PerformClick()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' A command sent to the stand-in directly, to set up and read its state.
    Public Shared Function Api(ByVal command As String, Optional ByVal fields As String = "") As XmlDocument
        Dim doc As New XmlDocument()
        doc.LoadXml(New Net.WebClient().UploadString(StubUrl & "API/" & command, "login_email=" & Email & "&login_password=" & Uri.EscapeDataString(Password) & fields))
        Return doc
    End Function

    Public Shared Function AddDomain(ByVal name As String) As String
        Return Api("Domain.Create", "&domain=" & name).SelectSingleNode("/dnspod/domain/id").InnerText
    End Function

    Public Shared Sub AddRecord(ByVal domainId As String, ByVal name As String, ByVal type As Integer, ByVal value As String, Optional ByVal mx As Integer = 0, Optional ByVal line As Integer = 1)
        Api("Record.Create", "&domain_id=" & domainId & "&sub_domain=" & name & "&record_type=" & type & "&record_line=" & line & "&ttl=600&mx=" & mx & "&value=" & value)
    End Sub

    Public Shared Function IdOf(ByVal domain As String) As String
        Dim id As XmlNode = Api("Domain.List").SelectSingleNode("/dnspod/domains/domain[name='" & domain & "']/id")
        Return If(id Is Nothing, Nothing, id.InnerText)
    End Function

    ' The domain's records as the stand-in holds them, by sub-domain name.
    Public Shared Function Records(ByVal domainId As String) As Dictionary(Of String, XmlNode)
        Return Api("Record.List", "&domain_id=" & domainId).SelectNodes("/dnspod/records/record").Cast(Of XmlNode)().ToDictionary(Function(r) r("name").InnerText)
    End Function

    ' Raises a control's event as the user's mouse or keyboard would, through its On... method.
    Public Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ' A click on the record dialog's row for a sub-domain.
    Public Shared Sub ClickRow(ByVal dialog As frmManger, ByVal name As String)
        dialog.dgvList.CurrentCell = dialog.dgvList.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("name").Value) = name).Cells("name")
        Raise(dialog.dgvList, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

End Class
