Imports System.IO
Imports System.Reflection

' The main window (frmMain), started as the program starts it.
<Collection("program")>
Public Class MainWindowTests

    <Fact>
    Public Sub StartFillsTheLoginFromConfig()
        Harness.OnUi(
            Sub()
                ' config.txt holds the E-Mail, password, last IP and the 记住密码 flag joined by "|".
                ' Harness.Start writes it and shows the default instance, so the boxes below are
                ' filled by the window's own Load and first update round.
                Dim main As frmMain = Harness.Start(Harness.Email & "||1.2.3.4|False")
                ' The program's start makes this default instance its main form.
                Dim app = Global.DDNS.My.MyProject.Application
                ' OnCreateMainForm is run by reflection after the window is already shown;
                ' Assert.Same then checks that MainForm is that same default instance and not a
                ' second window.
                app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
                Assert.Same(main, app.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app))
                Assert.Equal(Harness.Email, main.txtUserName.Text)
                Assert.Equal("", main.txtPassword.Text)
                Assert.False(main.chkRemberPassword.Checked)
                ' Without a password the first automatic update leaves the account alone.
                Assert.Equal("0.0.0.0", main.lblLastIP.Text)
                Assert.Equal("尚未登录", main.lblCurState.Text)

                ' A password may hold the "|" that separates the fields.
                main = Harness.Start(Harness.Email & "|pa|ss|1.2.3.4|True")
                ' Split on "|", this line gives five parts; the expected "pa|ss" shows that the
                ' E-Mail comes from the front, the IP and flag from the back, and the middle parts
                ' are joined again as the password.
                Assert.Equal("pa|ss", main.txtPassword.Text)
                Assert.True(main.chkRemberPassword.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticUpdatePointsTheRecordsAtTheNewIP()
        ' The domain and its A record are made in the stub before the window starts, so the first
        ' automatic update finds them.
        Dim id As String = Harness.AddDomain("auto.example")
        Harness.AddRecord(id, "www", 1, "10.0.0.1")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' The stub's IP page echoes the address the request came from, which is loopback
                ' here.
                Assert.Equal("127.0.0.1", main.lblLastIP.Text)
                Assert.Equal("域名信息更新成功", main.lblCurState.Text)
                Assert.Contains("auto.example", main.ListBox1.Items.Cast(Of String)())
            End Sub)
        Assert.Equal("127.0.0.1", Harness.Records(id)("www")("value").InnerText)
    End Sub

    <Fact>
    Public Sub LoginUpdatesAAndMXRecordsAndLeavesTheOthers()
        Dim id As String = Harness.AddDomain("login.example")
        Harness.AddRecord(id, "www", 1, "10.0.0.1")
        ' Type 3 is MX with priority 5 and type 2 is CNAME, going by the names the record dialog
        ' shows for these numbers.
        Harness.AddRecord(id, "mail", 3, "10.0.0.2.", 5)
        Harness.AddRecord(id, "alias", 2, "other.example.")
        Harness.OnUi(
            Sub()
                ' The password in config.txt is empty, so the automatic update stays idle and the
                ' records change only through the 登录 click below.
                Dim main As frmMain = Harness.Start(Harness.Email & "||0.0.0.0|True")
                main.txtPassword.Text = Harness.Password
                main.btnLogin.PerformClick()
                Assert.True(Harness.Until(Function() main.btnLogin.Enabled AndAlso main.ListBox1.Enabled))
                Assert.Equal("域名信息更新成功", main.lblCurState.Text)
                Assert.Contains("login.example", main.ListBox1.Items.Cast(Of String)())
            End Sub)
        Dim records = Harness.Records(id)
        Assert.Equal("127.0.0.1", records("www")("value").InnerText)
        ' The MX value keeps its trailing dot (10.0.0.2. becomes 127.0.0.1.) and priority 5 is
        ' sent back unchanged, while the CNAME below keeps its target.
        Assert.Equal("127.0.0.1.", records("mail")("value").InnerText)
        Assert.Equal("5", records("mail")("mx").InnerText)
        Assert.Equal("other.example.", records("alias")("value").InnerText)
    End Sub

    <Fact>
    Public Sub AddMakesTheDomainWithItsStarAndAtRecords()
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                main.txtAddDomain.Text = "add.example"
                main.btnAdd.PerformClick()
                ' The harness timer answers each box with Yes and records its text, so one entry
                ' means only the success reply was shown.
                Assert.Equal({"域名添加成功"}, Harness.Messages)
                Assert.Contains("add.example", main.ListBox1.Items.Cast(Of String)())
            End Sub)
        Dim records = Harness.Records(Harness.IdOf("add.example"))
        ' The keys follow the stub's creation order, so * is made before @; both are A records
        ' (type 1) at the current IP.
        Assert.Equal({"*", "@"}, records.Keys)
        Assert.All(records.Values, Sub(r)
                                       Assert.Equal("1", r("type").InnerText)
                                       Assert.Equal("127.0.0.1", r("value").InnerText)
                                   End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedDomain()
        Harness.AddDomain("del.example")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' Delete and 管理 are enabled only while a domain is selected.
                Assert.False(main.btnDel.Enabled)
                main.ListBox1.SelectedItem = "del.example"
                Assert.True(main.btnDel.Enabled AndAlso main.btnManger.Enabled)
                ' Logging in again lists the domains anew, none of them selected.
                main.btnLogin.PerformClick()
                Assert.True(Harness.Until(Function() main.btnLogin.Enabled))
                Assert.False(main.btnDel.Enabled OrElse main.btnManger.Enabled)
                main.ListBox1.SelectedItem = "del.example"
                main.btnDel.PerformClick()
                Assert.Equal({"域名删除成功"}, Harness.Messages)
                Assert.DoesNotContain("del.example", main.ListBox1.Items.Cast(Of String)())
                Assert.False(main.btnDel.Enabled OrElse main.btnManger.Enabled)
            End Sub)
        ' IdOf gives Nothing once Domain.List no longer names the domain, which shows that the
        ' removal reached the stub and not just the list box.
        Assert.Null(Harness.IdOf("del.example"))
    End Sub

    <Fact>
    Public Sub ManageOpensTheRecordDialogForTheSelectedDomain()
        Harness.AddRecord(Harness.AddDomain("manage.example"), "www", 1, "10.0.0.1")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' InDialog selects the domain, clicks 管理, runs the body only once the title ends
                ' with the name, and then closes the dialog.
                Harness.InDialog(main, "manage.example",
                    Sub(dialog)
                        Assert.EndsWith("manage.example", dialog.Text)
                        Assert.Equal("www", dialog.dgvList.Rows(0).Cells("name").Value)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheLoginAndCloses()
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                main.btnExit.PerformClick()
                Assert.Equal({"程序退出后将无法自动更新域名信息，你确定要退出吗？"}, Harness.Messages)
                Assert.True(main.IsDisposed)
                Assert.Equal(Harness.Email & "|" & Harness.Password & "|127.0.0.1|True", File.ReadAllText("config.txt"))

                ' From the tray menu, without 记住密码: the password is not kept.
                main = Harness.LoggedIn()
                main.chkRemberPassword.Checked = False
                main.退出ToolStripMenuItem.PerformClick()
                Assert.True(main.IsDisposed)
                Assert.Equal(Harness.Email & "||127.0.0.1|False", File.ReadAllText("config.txt"))
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpWindow()
        Harness.OnUi(
            Sub()
                Dim forms = Global.DDNS.My.MyProject.Forms
                ' Passing Nothing makes Start delete config.txt, so the window comes up with no
                ' account.
                Dim main As frmMain = Harness.Start(Nothing)
                main.btnHelp.PerformClick()
                Assert.True(forms.frmHelp.Visible)
                Assert.Equal("说明", forms.frmHelp.Text)
                ' Close disposes the default instance, and the next My.Forms access makes a new
                ' one, so the check after the menu click sees the window that the menu item
                ' opened.
                forms.frmHelp.Close()
                main.关于ToolStripMenuItem.PerformClick()
                Assert.True(forms.frmHelp.Visible)
                forms.frmHelp.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub CloseBoxHidesTheWindowToTheTray()
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.Start(Nothing)
                ' The close box's WM_SYSCOMMAND SC_CLOSE, as Windows sends it.
                Dim close As Message = Message.Create(main.Handle, &H112, New IntPtr(&HF060), IntPtr.Zero)
                ' The method is looked up on Form, but Invoke dispatches to the window's own
                ' override, as a real close-box click would.
                GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {close})
                ' The window is hidden but not disposed, and the tray menu item now reads 显示.
                Assert.False(main.Visible)
                Assert.False(main.IsDisposed)
                Assert.Equal("显示", main.隐藏ToolStripMenuItem.Text)

                main.隐藏ToolStripMenuItem.PerformClick()
                Assert.True(main.Visible)
                Assert.Equal("隐藏", main.隐藏ToolStripMenuItem.Text)

                ' Raise calls NotifyIcon's protected OnMouseDoubleClick, so each double-click
                ' toggles the window between hidden and shown.
                Harness.Raise(main.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                Assert.False(main.Visible)
                Harness.Raise(main.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                Assert.True(main.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesTheAccountLoggedOut()
        Harness.AddDomain("wrong.example")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' The first update logged in and filled the list, so emptying it is a change the
                ' wrong password caused.
                Assert.NotEmpty(main.ListBox1.Items)
                main.txtPassword.Text = "wrong"
                main.btnLogin.PerformClick()
                Assert.True(Harness.Until(Function() main.btnLogin.Enabled))
                Assert.Equal("尚未登录", main.lblCurState.Text)
                Assert.Empty(main.ListBox1.Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddingNeedsANameAndShowsTheServersRefusal()
        Dim id As String = Harness.AddDomain("dup.example")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' Setting "x" and then "" makes the box really change and raise TextChanged;
                ' assigning "" to an already empty box would raise nothing.
                main.txtAddDomain.Text = "x"
                main.txtAddDomain.Text = ""
                Assert.False(main.btnAdd.Enabled)
                main.txtAddDomain.Text = "dup.example"
                main.btnAdd.PerformClick()
                Assert.Equal({"域名已经存在"}, Harness.Messages)
            End Sub)
        ' No records were made under the existing domain, so the program stops after the refusal
        ' instead of adding * and @.
        Assert.Empty(Harness.Records(id))
    End Sub

    <Fact>
    Public Sub FailedIPLookupShowsNoIPAndLogsOut()
        ' With the stub killed, both the IP page and the API are unreachable.
        Harness.StopStub()
        Try
            Harness.OnUi(
                Sub()
                    Dim main As frmMain = Harness.Start(Harness.Email & "|" & Harness.Password & "|127.0.0.1|True")
                    Assert.True(Harness.Until(Function() main.lblLastIP.Text = "0.0.0.0"))
                    Assert.Equal("尚未登录，请检查网络设置后重试。", main.lblCurState.Text)
                    Assert.Empty(main.ListBox1.Items)

                    ' 登录 while the server can't be reached: no reply is taken for a success.
                    main.btnLogin.PerformClick()
                    Assert.True(Harness.Until(Function() main.btnLogin.Enabled))
                    Assert.Equal("尚未登录", main.lblCurState.Text)
                End Sub)
        Finally
            ' The stub is restarted in Finally because every test in the collection shares this
            ' one process.
            Harness.StartStub()
        End Try
    End Sub

End Class
