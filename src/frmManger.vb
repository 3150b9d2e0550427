' Lists, adds, edits and deletes the DNS records of the domain chosen in frmMain's ListBox1. Every
' request is strData (escaped login and domain id) plus command-specific fields, sent through
' frmMain.SendCommand, and the outcome is read from frmMain.checkCode, a "code|message" string in
' which "1" is treated as success. LoadData sends Record.List, then ChgField rewrites the numeric
' type, line and mx codes in temp.xml as display text before a DataSet reads that file into the
' grid. Add, delete and modify each call LoadData on success, and all of them hold
' frmMain.tempLock so commands from this form do not interleave on temp.xml and checkCode.
Imports System.Windows.Forms
Imports System.Data
Imports System.Xml

Public Class frmManger

#Region "定义变量"

    ''' <summary>
    ''' Field initializers run when the form is constructed, so the domain name and login are taken
    ''' from frmMain's state at that moment and are not refreshed if the selection changes later.
    ''' </summary>
    Dim strName As String = frmMain.ListBox1.SelectedItem.ToString
    ''' <summary>
    ''' Base form data prefixed to every command. The email and password are escaped so characters
    ''' such as '&amp;' or '=' cannot split the data into extra fields, and XML output is requested
    ''' because ChgField and LoadData parse the reply as XML.
    ''' </summary>
    Dim strData = "login_email=" + Uri.EscapeDataString(frmMain.txtUserName.Text) + "&login_password=" + Uri.EscapeDataString(frmMain.txtPassword.Text) + "&format=xml&domain_id=" + frmMain.searchId(strName)

#End Region

#Region "返回主窗体"

    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        Me.Close()
    End Sub
#End Region

#Region "txtTTL设置"
    ' 只能输入数字 
    Private Sub txtTTL_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTTL.KeyPress
        ' Backspace is let through so digits can still be deleted. Pasted text bypasses this
        ' filter and is checked in TextChanged.
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Assigning Text here raises TextChanged again, but "3600" passes every check, so that second
    ''' pass changes nothing. Examples: "" or "700000" becomes "3600", and a pasted "12a" fails
    ''' isNum and is also reset.
    ''' </summary>
    Private Sub txtTTL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTTL.TextChanged
        If txtTTL.Text = "" Then
            MsgBox("TTL不能为空")
            txtTTL.Text = "3600"
        ElseIf isNum(txtTTL.Text) Then
            ' The string is converted implicitly for the numeric comparison; isNum has already
            ' confirmed it holds only digits.
            If txtTTL.Text < 1 Or txtTTL.Text > 604800 Then
                MsgBox("TTL的值不能小于1或者大于604800")
                txtTTL.Text = "3600"
            End If
        Else
            MsgBox("TTL的值不能小于1或者大于604800")
            txtTTL.Text = "3600"
        End If
    End Sub
    ''' <summary>
    ''' Returns True only if every character is a digit. An empty string also returns True, which is
    ''' why TextChanged tests for empty first.
    ''' </summary>
    Private Function isNum(ByVal str As String) As Boolean
        Dim i As Integer
        For i = 0 To str.Length - 1
            If Char.IsDigit(str, i) = False Then
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region "加载数据"

    Private Sub frmManger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LoadData runs before the title is extended, so a failed list request still leaves the
        ' domain name appended to the caption.
        LoadData()
        Me.Text = Me.Text + frmMain.ListBox1.SelectedItem.ToString
    End Sub

    Private Sub LoadData()
        ' SyncLock can be re-entered on the same thread, so the calls from btnAdd, btnDel and
        ' btnModify, which already hold tempLock, do not deadlock here.
        SyncLock frmMain.tempLock
            ' Delete and Modify act on dgvList.CurrentRow, so they stay disabled until the grid is
            ' clicked again after a reload.
            btnDel.Enabled = False
            btnModify.Enabled = False
            Dim myds As DataSet
            ' 在显示前更新
            Dim myCommand = "Record.List"
            Try
                frmMain.SendCommand(strData, myCommand)
            Catch ex As Exception
                ' A failed request leaves the grid as it was and shows no message; the buttons
                ' stay disabled.
                Exit Sub
            End Try
            ' 改动字段
            ChgField()

            '绑定数据
            myds = New DataSet
            ' ReadXml infers one table per repeated element, so each record element becomes a row
            ' of the "record" table and its child elements become columns.
            myds.ReadXml("temp.xml")
            ' A domain without records, or a refused list, has no record elements and so no table: the
            ' grid is emptied.
            If myds.Tables("record") Is Nothing Then
                dgvList.DataSource = Nothing
                Exit Sub
            End If
            ' DataMember chooses the record table, because the DataSet can hold other tables
            ' inferred from the rest of the document.
            dgvList.DataSource = myds
            dgvList.DataMember = "record"

            '分配表头
            dgvList.Columns("name").DisplayIndex = 0
            dgvList.Columns("name").HeaderText = "主机记录"
            dgvList.Columns("name").Width = 80

            dgvList.Columns("type").DisplayIndex = 1
            dgvList.Columns("type").HeaderText = "记录类型"
            dgvList.Columns("type").Width = 85

            dgvList.Columns("line").DisplayIndex = 2
            dgvList.Columns("line").HeaderText = "线路"
            dgvList.Columns("line").Width = 35

            dgvList.Columns("value").DisplayIndex = 3
            dgvList.Columns("value").HeaderText = "记录值"
            dgvList.Columns("value").Width = 170

            dgvList.Columns("mx").DisplayIndex = 4
            dgvList.Columns("mx").HeaderText = "MX优先级"
            dgvList.Columns("mx").Width = 60

            dgvList.Columns("ttl").DisplayIndex = 5
            dgvList.Columns("ttl").HeaderText = "TTL"
            dgvList.Columns("ttl").Width = 40

            '隐藏检索列
            dgvList.Columns("id").Visible = False
            dgvList.Columns("enabled").Visible = False
            dgvList.Columns("updated_on").Visible = False
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the edit fields so Modify starts from the record's current
    ''' values, and turns on MX priority only for MX rows.
    ''' </summary>
    Private Sub dgvList_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvList.MouseClick
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        btnDel.Enabled = True
        btnModify.Enabled = True
        ' 判断是否能
        If dgvList.Item(dgvList.Columns("type").Index, dgvList.CurrentRow.Index).Value.ToString = "MX" Then
            cmbMX.Enabled = True
        Else
            cmbMX.Enabled = False
        End If
        '赋值
        txtSub_Domain.Text = dgvList.Item(dgvList.Columns("name").Index, dgvList.CurrentRow.Index).Value
        ' Setting Text on the combos selects a matching item, and btnAdd and btnModify then send
        ' that item's SelectedIndex.
        cmbRecord_Type.Text = dgvList.Item(dgvList.Columns("type").Index, dgvList.CurrentRow.Index).Value
        cmbLine_Type.Text = dgvList.Item(dgvList.Columns("line").Index, dgvList.CurrentRow.Index).Value
        txtValue.Text = dgvList.Item(dgvList.Columns("value").Index, dgvList.CurrentRow.Index).Value
        cmbMX.Text = dgvList.Item(dgvList.Columns("mx").Index, dgvList.CurrentRow.Index).Value
        txtTTL.Text = dgvList.Item(dgvList.Columns("ttl").Index, dgvList.CurrentRow.Index).Value

    End Sub

#End Region

#Region "改变Field的值"

    ''' <summary>
    ''' Converts the codes in temp.xml in place and saves the file, so the DataSet in LoadData sees
    ''' readable text. Codes that are not in these tables are left unchanged.
    ''' </summary>
    Private Sub ChgField()
        Dim xmldoc As XmlDocument
        Dim objnodelist As XmlNodeList
        Dim errCode As String
        Dim errMessage As String
        xmldoc = New XmlDocument
        xmldoc.Load("temp.xml")
        ' checkCode still holds the result of the Record.List call just made in LoadData.
        errCode = frmMain.checkCode.Split("|").GetValue(0).ToString()
        errMessage = frmMain.checkCode.Split("|").GetValue(1).ToString()
        If errCode = "1" Then
            '取得指定节点的一级子节点列表
            objnodelist = xmldoc.SelectSingleNode("/dnspod/records").ChildNodes
            Dim objnode As XmlNode
            For Each objnode In objnodelist
                Dim xnl As XmlNodeList
                Dim xe As XmlElement
                Dim xe1 As XmlElement
                xe = CType(objnode, XmlElement)
                xnl = xe.ChildNodes
                '遍历集合
                For Each objchildnode As XmlNode In xnl
                    xe1 = CType(objchildnode, XmlElement)
                    If xe1.Name = "type" Then
                        ' Numbers 1 to 7 map to record types. The add and modify requests send the
                        ' type combo's index plus one, so the combo order must match this table:
                        ' "A" at index 0 is sent as 1.
                        Select Case xe1.InnerText
                            Case "1"
                                xe1.InnerText = "A"
                            Case "2"
                                xe1.InnerText = "CNAME"
                            Case "3"
                                xe1.InnerText = "MX"
                            Case "4"
                                xe1.InnerText = "URL"
                            Case "5"
                                xe1.InnerText = "NS"
                            Case "6"
                                xe1.InnerText = "TXT"
                            Case "7"
                                xe1.InnerText = "AAAA"
                        End Select
                    End If
                    If xe1.Name = "line" Then
                        Select Case xe1.InnerText
                            Case "1"
                                xe1.InnerText = "通用"
                            Case "2"
                                xe1.InnerText = "电信"
                            Case "3"
                                xe1.InnerText = "网通"
                            Case "4"
                                xe1.InnerText = "教育网"
                        End Select
                    End If
                    If xe1.Name = "mx" Then
                        ' mx "0" means the record has no priority;
                        ' cmbRecord_Type_SelectedIndexChanged shows the same text for record types
                        ' other than MX.
                        If xe1.InnerText = "0" Then
                            xe1.InnerText = "非MX记录"
                        End If
                    End If
                Next
            Next
            xmldoc.Save("temp.xml")
        Else
            ' Only a message is shown; LoadData still goes on to read temp.xml and handles a
            ' missing record table.
            MsgBox(errMessage)
            Exit Sub
        End If
    End Sub

#End Region

#Region "在添加框输入数据后添加数据"
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        SyncLock frmMain.tempLock
            ' Each field must be non-empty; TTL range checks have already been done in
            ' txtTTL_TextChanged.
            If txtSub_Domain.Text = "" Or cmbRecord_Type.Text = "" Or cmbLine_Type.Text = "" Or txtValue.Text = "" Or cmbMX.Text = "" Or txtTTL.Text = "" Then
                MsgBox("参数输入不全")
            Else
                ' 解析记录值
                If cmbRecord_Type.Text = "CNAME" Or cmbRecord_Type.Text = "MX" Then
                    txtValue.Text = txtValue.Text.TrimEnd(".") + "."
                Else
                    txtValue.Text = txtValue.Text.TrimEnd(".")
                End If

                Dim postData As String
                Dim myCommand = "Record.Create"
                Dim parameter As String = ""
                parameter = "&sub_domain=" + Uri.EscapeDataString(txtSub_Domain.Text)
                parameter = parameter + "&record_type=" + (cmbRecord_Type.SelectedIndex + 1).ToString()
                parameter = parameter + "&record_line=" + (cmbLine_Type.SelectedIndex + 1).ToString()
                ' The mx value is the combo position itself, not its text, so position 0 sends 0.
                parameter = parameter + "&mx=" + cmbMX.SelectedIndex.ToString()
                ' TTL is sent unescaped; the KeyPress and TextChanged handlers keep it to digits
                ' only.
                parameter = parameter + "&ttl=" + txtTTL.Text
                parameter = parameter + "&value=" + Uri.EscapeDataString(txtValue.Text)

                postData = strData + parameter
                Dim errCode As String
                Dim errMessage As String
                Try
                    frmMain.SendCommand(postData, myCommand)
                    ' checkCode is read only after SendCommand returns without throwing; any
                    ' exception, including one from the Split here, reaches the catch below.
                    errCode = frmMain.checkCode.Split("|").GetValue(0).ToString()
                    errMessage = frmMain.checkCode.Split("|").GetValue(1).ToString()
                    If errCode = "1" Then
                        MsgBox("记录添加成功")
                        LoadData()
                    Else
                        MsgBox(errMessage)
                    End If
                Catch ex As Exception
                    MsgBox("操作失败，请检查网络设置后重试。")
                End Try
            End If
        End SyncLock
    End Sub

#End Region

    Private Sub cmbRecord_Type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRecord_Type.SelectedIndexChanged
        ' Choosing MX enables the priority combo with 1 as its default. Any other type disables it
        ' and shows the no-MX text used by ChgField.
        If cmbRecord_Type.Text = "MX" Then
            cmbMX.Enabled = True
            cmbMX.Text = 1
        Else
            cmbMX.Enabled = False
            cmbMX.Text = "非MX记录"
        End If
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        SyncLock frmMain.tempLock
            Dim postData As String
            Dim myCommand = "Record.Remove"
            Dim parameter As String = ""
            ' Uses the hidden id column of the current row. The button is enabled only after a
            ' grid click and disabled again when LoadData runs.
            parameter = "&record_id=" + dgvList.Item(dgvList.Columns("id").Index, dgvList.CurrentRow.Index).Value.ToString
            postData = strData + parameter
            Dim errCode As String
            Dim errMessage As String
            Try
                frmMain.SendCommand(postData, myCommand)
                errCode = frmMain.checkCode.Split("|").GetValue(0).ToString()
                errMessage = frmMain.checkCode.Split("|").GetValue(1).ToString()
                If errCode = "1" Then
                    MsgBox("记录删除成功")
                    LoadData()
                Else
                    MsgBox(errMessage)
                End If
            Catch ex As Exception
                MsgBox("操作失败，请检查网络设置后重试。")
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnAdd_Click, with Record.Modify and the current row's record_id
    ''' added in front of the edited fields.
    ''' </summary>
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        SyncLock frmMain.tempLock
            If txtSub_Domain.Text = "" Or cmbRecord_Type.Text = "" Or cmbLine_Type.Text = "" Or txtValue.Text = "" Or cmbMX.Text = "" Or txtTTL.Text = "" Then
                MsgBox("参数输入不全")
            Else
                ' 解析记录值
                If cmbRecord_Type.Text = "CNAME" Or cmbRecord_Type.Text = "MX" Then
                    txtValue.Text = txtValue.Text.TrimEnd(".") + "."
                Else
                    txtValue.Text = txtValue.Text.TrimEnd(".")
                End If

                Dim postData As String
                Dim myCommand = "Record.Modify"
                Dim parameter As String = ""
                ' The id comes from the grid row, while the other fields come from the edit
                ' controls, which the user may have changed after clicking the row.
                parameter = "&record_id=" + dgvList.Item(dgvList.Columns("id").Index, dgvList.CurrentRow.Index).Value.ToString
                parameter = parameter + "&sub_domain=" + Uri.EscapeDataString(txtSub_Domain.Text)
                parameter = parameter + "&record_type=" + (cmbRecord_Type.SelectedIndex + 1).ToString()
                parameter = parameter + "&record_line=" + (cmbLine_Type.SelectedIndex + 1).ToString()
                parameter = parameter + "&mx=" + cmbMX.SelectedIndex.ToString()
                parameter = parameter + "&ttl=" + txtTTL.Text
                parameter = parameter + "&value=" + Uri.EscapeDataString(txtValue.Text)

                postData = strData + parameter
                Dim errCode As String
                Dim errMessage As String
                Try
                    frmMain.SendCommand(postData, myCommand)
                    errCode = frmMain.checkCode.Split("|").GetValue(0).ToString()
                    errMessage = frmMain.checkCode.Split("|").GetValue(1).ToString()
                    If errCode = "1" Then
                        MsgBox("记录修改成功")
                        ' Reloading rebuilds the grid and disables Delete and Modify, so another
                        ' row must be clicked before the next change.
                        LoadData()
                    Else
                        MsgBox(errMessage)
                    End If
                Catch ex As Exception
                    MsgBox("操作失败，请检查网络设置后重试。")
                End Try
            End If
        End SyncLock
    End Sub

End Class
