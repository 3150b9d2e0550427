' The record dialog (frmManger) for one domain, opened with 管理 as the program opens it.
<Collection("program")>
Public Class RecordDialogTests

    ' A domain with one record of each type, logged in, and the body run in its open dialog.
    Shared Function Open(ByVal domain As String, ByVal body As Action(Of frmManger)) As String
        ' Each test uses its own domain name: the shared stub keeps every earlier domain and
        ' refuses a duplicate, which would leave AddDomain with no id node to read.
        Dim id As String = Harness.AddDomain(domain)
        Harness.AddRecord(id, "www", 1, "10.0.0.1")
        Harness.AddRecord(id, "alias", 2, "target.example.", 0, 2)
        Harness.AddRecord(id, "mail", 3, "mx.example.", 10, 3)
        Harness.AddRecord(id, "go", 4, "http://target.example/", 0, 4)
        Harness.AddRecord(id, "sub", 5, "ns.example.")
        Harness.AddRecord(id, "txt", 6, "hello")
        Harness.AddRecord(id, "v6", 7, "::1")
        ' LoggedIn's first update runs before the dialog opens, so the A and MX values are already
        ' at the current IP when the body sees them.
        Harness.OnUi(Sub() Harness.InDialog(Harness.LoggedIn(), domain, body))
        Return id
    End Function

    Shared Function Row(ByVal dialog As frmManger, ByVal name As String) As DataGridViewRow
        ' FirstOrDefault gives Nothing when no row has the name, which the delete test relies on.
        Return dialog.dgvList.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells("name").Value) = name)
    End Function

    <Fact>
    Public Sub OpenListsTheRecordsWithTheirTypesAndLines()
        Open("open.example",
            Sub(dialog)
                Assert.Equal("你正在设置的域名是：open.example", dialog.Text)
                Dim shown = dialog.dgvList.Rows.Cast(Of DataGridViewRow)().ToDictionary(
                    Function(r) CStr(r.Cells("name").Value),
                    Function(r) r.Cells("type").Value & "|" & r.Cells("line").Value & "|" & r.Cells("mx").Value)
                Assert.Equal("A|通用|非MX记录", shown("www"))
                Assert.Equal("CNAME|电信|非MX记录", shown("alias"))
                Assert.Equal("MX|网通|10", shown("mail"))
                Assert.Equal("URL|教育网|非MX记录", shown("go"))
                Assert.Equal({"NS", "TXT", "AAAA"}, {"sub", "txt", "v6"}.Select(Function(n) shown(n).Split("|"c)(0)))
                ' The id column is in the grid but hidden.
                Assert.False(dialog.dgvList.Columns("id").Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClickingARowFillsTheEditBoxes()
        Open("click.example",
            Sub(dialog)
                ' Delete and modify stay disabled until a row is clicked.
                Assert.False(dialog.btnDel.Enabled OrElse dialog.btnModify.Enabled)
                Harness.ClickRow(dialog, "mail")
                Assert.True(dialog.btnDel.Enabled AndAlso dialog.btnModify.Enabled)
                ' The value is 127.0.0.1. because the first update had already moved the MX record
                ' from mx.example.; TTL 600 is what AddRecord sent.
                Assert.Equal({"mail", "MX", "网通", "127.0.0.1.", "10", "600"},
                             {dialog.txtSub_Domain.Text, dialog.cmbRecord_Type.Text, dialog.cmbLine_Type.Text, dialog.txtValue.Text, dialog.cmbMX.Text, dialog.txtTTL.Text})
                Assert.True(dialog.cmbMX.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddCreatesTheRecordFromTheBoxes()
        Dim id As String = Open("addrec.example",
            Sub(dialog)
                dialog.txtSub_Domain.Text = "cdn"
                dialog.cmbRecord_Type.Text = "CNAME"
                dialog.cmbLine_Type.Text = "电信"
                ' No trailing dot is typed here; the stub must still receive edge.example. with
                ' one dot added.
                dialog.txtValue.Text = "edge.example"
                dialog.txtTTL.Text = "1200"
                dialog.btnAdd.PerformClick()
                Assert.Equal({"记录添加成功"}, Harness.Messages)
                Assert.NotNull(Row(dialog, "cdn"))
            End Sub)
        Dim added = Harness.Records(id)("cdn")
        Assert.Equal({"2", "2", "edge.example.", "0", "1200"}, {"type", "line", "value", "mx", "ttl"}.Select(Function(f) added(f).InnerText))
    End Sub

    <Fact>
    Public Sub ModifyChangesTheClickedRecord()
        Dim id As String = Open("modify.example",
            Sub(dialog)
                Harness.ClickRow(dialog, "txt")
                ' The & would split the form field at the stub unless it is percent-encoded, so
                ' the whole value arriving shows that the program encodes it.
                dialog.txtValue.Text = "a+b & c=100%"
                dialog.btnModify.PerformClick()
                Assert.Equal({"记录修改成功"}, Harness.Messages)
                Assert.Equal("a+b & c=100%", Row(dialog, "txt").Cells("value").Value)
            End Sub)
        Dim modified = Harness.Records(id)("txt")
        Assert.Equal("a+b & c=100%", modified("value").InnerText)
        ' The type stays 6 (TXT), since only the value box changed.
        Assert.Equal("6", modified("type").InnerText)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheClickedRecord()
        Dim id As String = Open("delrec.example",
            Sub(dialog)
                Harness.ClickRow(dialog, "v6")
                dialog.btnDel.PerformClick()
                Assert.Equal({"记录删除成功"}, Harness.Messages)
                Assert.Null(Row(dialog, "v6"))
            End Sub)
        Dim records = Harness.Records(id)
        Assert.False(records.ContainsKey("v6"))
        ' Six of the seven seeded records remain.
        Assert.Equal(6, records.Count)
    End Sub

    <Fact>
    Public Sub FieldRulesForTTLAndMXPriority()
        Dim closed As Boolean = False
        Open("rules.example",
            Sub(dialog)
                Dim letter As New KeyPressEventArgs("a"c)
                ' Raise calls the box's protected OnKeyPress; Handled set to True means the key is
                ' dropped.
                Harness.Raise(dialog.txtTTL, "OnKeyPress", letter)
                Assert.True(letter.Handled)
                Dim digit As New KeyPressEventArgs("5"c)
                Harness.Raise(dialog.txtTTL, "OnKeyPress", digit)
                Assert.False(digit.Handled)

                ' Assigning Text bypasses the key filter, so each value reaches the check: empty,
                ' one above the 604800 maximum, and not a number.
                For Each typed As String In {"", "604801", "12a"}
                    dialog.txtTTL.Text = typed
                    ' Each refused value is replaced by 3600 and reported with its own message, in
                    ' this order.
                    Assert.Equal("3600", dialog.txtTTL.Text)
                Next
                Assert.Equal({"TTL不能为空", "TTL的值不能小于1或者大于604800", "TTL的值不能小于1或者大于604800"}, Harness.Messages)

                dialog.cmbRecord_Type.Text = "MX"
                Assert.True(dialog.cmbMX.Enabled)
                dialog.cmbRecord_Type.Text = "A"
                ' Leaving MX disables the priority box and resets it to its first entry.
                Assert.False(dialog.cmbMX.Enabled)
                Assert.Equal(0, dialog.cmbMX.SelectedIndex)

                ' FormClosed fires only on a real close, so the flag shows that btnReturn closes
                ' the dialog rather than hiding it.
                AddHandler dialog.FormClosed, Sub() closed = True
                dialog.btnReturn.PerformClick()
                Assert.True(closed)
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyBoxesAreRefusedBeforeAnythingIsSent()
        Dim id As String = Open("empty.example",
            Sub(dialog)
                dialog.txtSub_Domain.Text = "new"
                dialog.txtValue.Text = ""
                ' The value box is empty, so Add is refused with 参数输入不全.
                dialog.btnAdd.PerformClick()
                Harness.ClickRow(dialog, "www")
                dialog.txtSub_Domain.Text = ""
                dialog.btnModify.PerformClick()
                Assert.Equal({"参数输入不全", "参数输入不全"}, Harness.Messages)
            End Sub)
        Dim records = Harness.Records(id)
        Assert.False(records.ContainsKey("new"))
        ' The stub still lacks "new" and still holds www, so neither refused command reached it.
        Assert.True(records.ContainsKey("www"))
    End Sub

    <Fact>
    Public Sub ARefusedListShowsTheServersMessageAndAnEmptyGrid()
        Harness.AddRecord(Harness.AddDomain("refused.example"), "www", 1, "10.0.0.1")
        Harness.OnUi(
            Sub()
                Dim main As frmMain = Harness.LoggedIn()
                ' The box is changed after login, and the dialog's request carries its current
                ' text, so the stub answers with its login failure.
                main.txtPassword.Text = "wrong"
                Harness.InDialog(main, "refused.example",
                    Sub(dialog) Assert.Equal(0, dialog.dgvList.Rows.Count))
                ' The stub's login message is shown twice while the dialog opens, and the grid
                ' stays empty.
                Assert.Equal({"登录失败，E-Mail或密码错误", "登录失败，E-Mail或密码错误"}, Harness.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub ADomainWithoutRecordsShowsAnEmptyGrid()
        Dim id As String = Harness.AddDomain("bare.example")
        Harness.OnUi(
            Sub()
                Harness.InDialog(Harness.LoggedIn(), "bare.example",
                    Sub(dialog)
                        Assert.Equal(0, dialog.dgvList.Rows.Count)
                        ' A click on an empty grid selects no record, so the buttons stay
                        ' disabled.
                        Harness.Raise(dialog.dgvList, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                        Assert.False(dialog.btnDel.Enabled OrElse dialog.btnModify.Enabled)

                        ' Deleting the last record empties the grid again.
                        dialog.txtSub_Domain.Text = "www"
                        dialog.txtValue.Text = "10.0.0.1"
                        ' Only the sub-domain and value are filled; the other boxes keep their
                        ' starting values, which the stub accepts.
                        dialog.btnAdd.PerformClick()
                        Harness.ClickRow(dialog, "www")
                        dialog.btnDel.PerformClick()
                        Assert.Equal(0, dialog.dgvList.Rows.Count)
                    End Sub)
            End Sub)
        Assert.Empty(Harness.Records(id))
    End Sub

    <Fact>
    Public Sub URLRecordModifiedAfterAnARowKeepsItsType()
        Dim id As String = Open("url.example",
            Sub(dialog)
                Harness.ClickRow(dialog, "www")
                ' Clicking www first puts A in the type box; the click on go must refill it with
                ' URL.
                Harness.ClickRow(dialog, "go")
                Assert.Equal("URL", dialog.cmbRecord_Type.Text)
                dialog.txtValue.Text = "http://elsewhere.example/"
                dialog.btnModify.PerformClick()
            End Sub)
        Dim url = Harness.Records(id)("go")
        ' Type 4 is kept, and the URL is stored without an added dot.
        Assert.Equal("4", url("type").InnerText)
        Assert.Equal("http://elsewhere.example/", url("value").InnerText)
    End Sub

    <Fact>
    Public Sub CNAMEModifiedWithItsValueKeepsOneTrailingDot()
        Dim id As String = Open("dot.example",
            Sub(dialog)
                Harness.ClickRow(dialog, "alias")
                Assert.Equal("target.example.", dialog.txtValue.Text)
                dialog.txtTTL.Text = "6000"
                dialog.btnModify.PerformClick()
                Assert.Equal({"记录修改成功"}, Harness.Messages)
            End Sub)
        Dim cname = Harness.Records(id)("alias")
        ' The value goes back as target.example. with no second dot, and the new TTL reaches the
        ' stub.
        Assert.Equal({"target.example.", "6000"}, {cname("value").InnerText, cname("ttl").InnerText})
    End Sub

End Class
