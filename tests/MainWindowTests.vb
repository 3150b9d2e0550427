Imports System.IO
Imports System.Reflection

' The main window (frmMain): one test a job in ../shared/JOBS.md, then the rules they rest on.
<Collection("program")>
Public Class MainWindowTests

    <Fact>
    Public Sub StartFillsTheLoginFromConfig()
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.Start(Harness.Email & "||1.2.3.4|False")
                Assert.Equal(Harness.Email, main.txtUserName.Text)
                Assert.Equal("", main.txtPassword.Text)
                Assert.False(main.chkRemberPassword.Checked)
                ' Without a password the first automatic update leaves the account alone.
                Assert.Equal("0.0.0.0", main.lblLastIP.Text)
                Assert.Equal("尚未登录", main.lblCurState.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticUpdatePointsTheRecordsAtTheNewIP()
        Dim id As String = Harness.AddDomain("auto.example")
        Harness.AddRecord(id, "www", 1, "10.0.0.1")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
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
        Harness.AddRecord(id, "mail", 3, "10.0.0.2.", 5)
        Harness.AddRecord(id, "alias", 2, "other.example.")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.Start(Harness.Email & "||0.0.0.0|True")
                main.txtPassword.Text = Harness.Password
                main.btnLogin.PerformClick()
                Assert.True(Harness.Until(Function() main.btnLogin.Enabled AndAlso main.ListBox1.Enabled))
                Assert.Equal("域名信息更新成功", main.lblCurState.Text)
                Assert.Contains("login.example", main.ListBox1.Items.Cast(Of String)())
            End Sub)
        Dim records = Harness.Records(id)
        Assert.Equal("127.0.0.1", records("www")("value").InnerText)
        Assert.Equal("127.0.0.1.", records("mail")("value").InnerText)
        Assert.Equal("5", records("mail")("mx").InnerText)
        Assert.Equal("other.example.", records("alias")("value").InnerText)
    End Sub

End Class
