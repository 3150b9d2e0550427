Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions
''' <summary>
''' Keeps the DNS records of an account pointed at this machine's public IP address, and lets the
''' user list, add and delete domains through a form-encoded web API that answers in XML. Every API
''' call goes through SendCommand, which writes the reply to temp.xml. Callers then read that file
''' through checkCode or load it themselves, so each command and the reading of its reply happen
''' while tempLock is held. A loop started at load checks the public IP once a minute; when the IP
''' changes, it runs updateRecordList, which lists the domains through getDomainList and rewrites
''' each record of type 1 or 3 with the new address. Background threads change the controls only
''' through toUi, while the button handlers send their commands directly on the window thread.
''' </summary>
Public Class frmMain

    '--------------使用按钮
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        ' The button stays disabled until updateRecordList finishes. That method re-enables it on
        ' each of its handled exits: success, not logged in, or a failed send. This way a second
        ' click can't start another run while one is in progress.
        btnLogin.Enabled = False
        ' The work runs on its own thread because updateRecordList sends several web requests and
        ' may wait for tempLock, which would freeze the window. IsBackground lets the process end
        ' without waiting for this thread.
        Dim worker As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf updateRecordList))
        worker.IsBackground = True
        worker.Start()

    End Sub

    ''' <summary>
    ''' Starts the endless polling loop in doUpdate on a background thread. Only frmMain_Load calls
    ''' it.
    ''' </summary>
    Private Sub statrun()

        Dim worker As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf doUpdate))
        worker.IsBackground = True
        worker.Start()

    End Sub

    ''' <summary>
    ''' Creates the domain. On code 1 it adds two records with record_type 1 and the current IP, for
    ''' the sub-domains * and @. It then reloads the list. All of this runs on the window thread, so
    ''' the window stays unresponsive while a background update holds tempLock.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If txtAddDomain.Text = "" Then
            MsgBox("域名不能为空")
            Exit Sub
        End If
        ' The lock is held across every command and the reading of its reply, because each
        ' SendCommand deletes and rewrites the same temp.xml.
        SyncLock tempLock

            Dim strData, strDataId, strCmd, strCmdId, strDoAdd, strConfirm As String
            Dim ErrorMessage, ErrorCode, ErrorMessageId, ErrorCodeId As String

            strData = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml&domain=" & Uri.EscapeDataString(txtAddDomain.Text)
            strCmd = "Domain.Create"
            Try
                SendCommand(strData, strCmd)
            Catch ex As Exception
                MsgBox("操作失败，请检查网络设置后重试。")
                Exit Sub
            End Try
            ' checkCode returns "code|message". For example, a status with code 1 and message m
            ' gives "1|m": index 0 is "1" and index 1 is "m".
            ErrorCode = checkCode().Split("|").GetValue(0).ToString
            ErrorMessage = checkCode().Split("|").GetValue(1).ToString

            If ErrorCode = 1 Then

                Dim domainid As String = ""
                Dim doc As New XmlDocument()
                ' The Domain.Create reply is still in temp.xml here, so the new id is read before
                ' the next command replaces the file.
                doc.Load("temp.xml")

                domainid = doc.SelectSingleNode("/dnspod/domain/id").InnerText

                ' Only the credentials are escaped. The domain id comes from the reply and the IP
                ' from getIP.
                strDataId = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml&domain_id=" & domainid & "&sub_domain=*&record_type=1&record_line=1&mx=10&ttl=3600&value=" & getIP()
                strCmdId = "Record.Create"
                Try
                    SendCommand(strDataId, strCmdId)
                Catch ex As Exception
                    MsgBox("操作失败，请检查网络设置后重试。")
                    Exit Sub
                End Try

                strDataId = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml&domain_id=" & domainid & "&sub_domain=@&record_type=1&record_line=1&mx=10&ttl=3600&value=" & getIP()
                strCmdId = "Record.Create"
                Try
                    SendCommand(strDataId, strCmdId)
                Catch ex As Exception
                    MsgBox("操作失败，请检查网络设置后重试。")
                    Exit Sub
                End Try


            End If
            ' This message comes from the Domain.Create reply and is shown whether or not the
            ' create succeeded. The replies to the two Record.Create calls are not checked.
            MsgBox(ErrorMessage)

            strDoAdd = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml"
            strConfirm = "Domain.List"
            Try
                SendCommand(strDoAdd, strConfirm)
            Catch ex As Exception
                MsgBox("操作失败，请检查网络设置后重试。")
                Exit Sub
            End Try
            ErrorCodeId = checkCode().Split("|").GetValue(0).ToString
            ErrorMessageId = checkCode().Split("|").GetValue(1).ToString

            ' This Domain.List only confirms that the login works. getDomainList sends its own
            ' listing to refill the list.
            If ErrorCodeId = 1 Then

                ListBox1.Items.Clear()
                getDomainList()
            Else
                MsgBox(ErrorMessageId)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Deletes the selected domain and reloads the list. searchId takes tempLock again on the same
    ''' thread, and SyncLock lets the holding thread re-enter, so this does not deadlock.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        SyncLock tempLock
            Dim strData, strCmd As String
            ' The handler assumes an item is selected; btnDel is enabled only while ListBox1 has a
            ' selection.
            Dim strDelDom As String = ListBox1.SelectedItem.ToString
            Dim ErrorMessage, ErrorCode As String

            ' searchId sends its own Domain.List and returns the id as text, or 0 on failure.
            ' temp.xml has been replaced by the time Domain.Remove is sent.
            strData = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml&domain_id=" & searchId(strDelDom)
            strCmd = "Domain.Remove"
            Try
                SendCommand(strData, strCmd)
            Catch ex As Exception
                MsgBox("操作失败，请检查网络设置后重试。")
                Exit Sub
            End Try

            ErrorCode = checkCode().Split("|").GetValue(0)
            ErrorMessage = checkCode().Split("|").GetValue(1)

            If ErrorCode = "1" Then

                Dim strDoList, strConfirm As String

                strDoList = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml"
                strConfirm = "Domain.List"
                Try
                    SendCommand(strDoList, strConfirm)
                Catch ex As Exception
                    MsgBox("操作失败，请检查网络设置后重试。")
                    Exit Sub
                End Try
                Dim ErrorCode1, ErrorMessage1 As String
                ErrorCode1 = checkCode().Split("|").GetValue(0).ToString
                ErrorMessage1 = checkCode().Split("|").GetValue(1).ToString
                If ErrorCode1 = 1 Then

                    ListBox1.Items.Clear()
                    getDomainList()
                Else
                    MsgBox(ErrorMessage1)
                End If
                ' The removal message appears after the refreshed list, and only when the removal
                ' returned code 1. A removal with any other code shows no message.
                MsgBox(ErrorMessage)
            End If
            ' Both buttons are disabled after every attempt; selecting an item again re-enables
            ' them.
            btnDel.Enabled = False
            btnManger.Enabled = False
        End SyncLock


    End Sub

    ''' <summary>
    ''' This is the only path that saves the config. A system close command is turned into hiding by
    ''' WndProc.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If MsgBox("程序退出后将无法自动更新域名信息，你确定要退出吗？", vbYesNo) = vbYes Then

            '保存设置
            SaveConfig()
            '退出
            Me.Close()
        End If

    End Sub
    Private Sub linkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.portal.example")

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.dnspod.com")

    End Sub

    Private Sub btnOnlineManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnlineManager.Click
        System.Diagnostics.Process.Start("http://www.dnspod.com/Login/")
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        System.Diagnostics.Process.Start("http://www.dnspod.com/SignUp/")
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        System.Diagnostics.Process.Start("http://www.portal.example/link/addlink.asp")
    End Sub


    '--------------窗体加载
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each control stays disabled until it has something to act on. btnAdd waits for text in
        ' txtAddDomain, btnDel and btnManger wait for a selection, and ListBox1 waits until
        ' updateRecordList succeeds once.
        btnDel.Enabled = False
        btnAdd.Enabled = False
        btnManger.Enabled = False
        ListBox1.Enabled = False
        ' The config is loaded before statrun, so the first pass of doUpdate sees the saved user
        ' name and password. doUpdate skips updating while either of them is empty.
        LoadConfig()
        start_getGg()
        statrun()
    End Sub
    '--------------其他事件
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged, ListBox1.Click
        ' This handler also runs on Click, so clicking the list re-checks whether an item is
        ' selected.
        If ListBox1.SelectedItem IsNot Nothing Then
            btnDel.Enabled = True
            btnManger.Enabled = True

        Else
            btnDel.Enabled = False
            btnManger.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Holds the fields of config.txt as split by LoadConfig. Only LoadConfig reads or writes it.
    ''' </summary>
    Dim strConfigArr() As String = Nothing
    Private Sub LoadConfig()
        '读取设置
        If System.IO.File.Exists("config.txt") = True Then
            strConfigArr = System.IO.File.ReadAllText("config.txt").Split("|")
            txtUserName.Text = strConfigArr(0)
            ' The password may hold "|" itself: it is all that stands between the first field and
            ' the last two.
            txtPassword.Text = String.Join("|", strConfigArr, 1, strConfigArr.Length - 3)
            ' VB's implicit conversion turns the text "True" or "False" into a Boolean.
            chkRemberPassword.Checked = strConfigArr(strConfigArr.Length - 1)
        End If

    End Sub

    Private Sub SaveConfig()

        Dim StrSaveData As String = ""
        Dim pwd = ""
        ' The password is stored only when the remember box is checked. Otherwise the field is
        ' empty, and the next load fills in an empty password.
        If chkRemberPassword.Checked = True Then
            pwd = txtPassword.Text
        Else
            pwd = ""
        End If
        ' LoadConfig reads the first field as the user name, so a user name containing "|" would
        ' shift every later field.
        StrSaveData = txtUserName.Text & "|" & pwd & "|" & lblLastIP.Text & "|" & chkRemberPassword.Checked.ToString
        System.IO.File.WriteAllText("config.txt", StrSaveData)


    End Sub

    Private Function htmlGetter(ByVal url As String, ByVal post As String, ByVal codename As String, ByVal isPost As Boolean, ByVal Referer As String) As String
        Dim b As String
        Dim encoding As Encoding = Encoding.GetEncoding(codename)
        Dim myHttpWebRequest As HttpWebRequest
        myHttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        ' Makes the request send its body at once instead of first waiting for a 100-Continue
        ' reply from the server.
        myHttpWebRequest.ServicePoint.Expect100Continue = False
        Dim bys As Byte() = encoding.GetBytes(post)
        If isPost Then
            myHttpWebRequest.Method = "POST"
        End If

        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.ContentLength = bys.Length
        myHttpWebRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.2; .NET CLR 1.1.4322; .NET CLR 2.0.50727)"
        ' VB treats an empty String as equal to Nothing, so an empty Referer, as getIP passes,
        ' leaves the header unset.
        If Referer <> Nothing Then
            myHttpWebRequest.Referer = Referer
        End If
        If isPost Then
            ' GetRequestStream is outside the Try, so a connection error while posting reaches the
            ' caller instead of becoming the fallback reply.
            Dim stream = myHttpWebRequest.GetRequestStream()
            stream.Write(bys, 0, bys.Length)
        End If

        Try
            Dim hr As HttpWebResponse = DirectCast(myHttpWebRequest.GetResponse(), HttpWebResponse)
            Dim sr As New IO.StreamReader(hr.GetResponseStream, encoding)
            b = sr.ReadToEnd
            hr.Close()
        Catch e As WebException
            b = "您的IP地址是：[0.0.0.0]"
        End Try

        Return b
    End Function

    Private Function getIP() As String
        Dim ip As String = ""
        ip = htmlGetter(ConfigurationManager.AppSettings("PortalUrl") & "yourip.asp", "", "gb2312", False, "")

        ' Groups(1) is the named group ip, the only capture group in the pattern.
        ip = Regex.Match(ip, "您的IP地址是：\[(?<ip>.*)\]").Groups(1).Value
        If ip = "" Then
            ip = "0.0.0.0"
        End If
        Return ip
    End Function


    ''' <summary>
    ''' Posts strData to the APIUrl setting with strCmd appended, and stores the reply as temp.xml
    ''' in the working directory. Errors from the upload pass to the caller, and every caller here
    ''' catches them.
    ''' </summary>
    Public Sub SendCommand(ByVal strData As String, ByVal strCmd As String)

        ' A command that fails leaves no reply, so an earlier reply is never read as its own.
        IO.File.Delete("temp.xml")
        Dim client As WebClient = New WebClient()
        client.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim postData() As Byte
        ' ASCII suffices because the credentials and domain names are escaped, and the ids and IP
        ' are plain text.
        postData = System.Text.Encoding.ASCII.GetBytes(strData)

        Dim res() As Byte
        res = client.UploadData(ConfigurationManager.AppSettings("APIUrl") & strCmd, "POST", postData)

        Dim resstr As String
        resstr = System.Text.Encoding.UTF8.GetString(res)

        Dim pagestr() As String
        pagestr = resstr.Split(ControlChars.Cr)
        IO.File.WriteAllLines("temp.xml", pagestr)
    End Sub

    ''' <summary>
    ''' Reads status/code and status/message from temp.xml and joins them as "code|message". Without
    ''' the file, as after a failed SendCommand, it returns "|", so both parts are empty. A message
    ''' that contains "|" yields only its first piece at index 1.
    ''' </summary>
    Public Function checkCode() As String

        Dim ErrorCode As String = ""
        Dim ErrorMessage As String = ""
        Dim doc As New XmlDocument()
        If Not IO.File.Exists("temp.xml") Then Return "|"
        doc.Load("temp.xml")
        Dim nodelist As XmlNodeList = doc.SelectSingleNode("/dnspod/status").ChildNodes
        For Each node As XmlNode In nodelist
            Dim e As XmlElement = CType(node, XmlElement)
            If e.Name = "code" Then
                ErrorCode = e.InnerText


            End If

            If e.Name = "message" Then
                ErrorMessage = e.InnerText
            End If
        Next

        Return ErrorCode & "|" & ErrorMessage

    End Function

    ''' <summary>
    ''' Sends Domain.List. On code 1 it refills ListBox1 with the names and strDomainId with the
    ''' ids, each followed by "|"; for example, ids 5 and 8 give "5|8|". A failed send clears the
    ''' list, while any other code leaves both the list and the ids as they were. The reply stays in
    ''' temp.xml for the caller to check.
    ''' </summary>
    Private Sub getDomainList()

        Dim strData, strCmd As String
        strData = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml"
        strCmd = "Domain.List"
        Try
            SendCommand(strData, strCmd)
        Catch ex As Exception
            toUi(Sub() lblCurState.Text = "尚未登录，请检查网络设置后重试。")
            toUi(AddressOf clearList)
            Exit Sub
        End Try

        Dim ErrorCode As String = checkCode().Split("|").GetValue(0)

        If ErrorCode = "1" Then

            toUi(AddressOf clearList)
            strDomainId = ""
            Dim doc As New XmlDocument()
            doc.Load("temp.xml")
            For Each node As XmlNode In doc.SelectSingleNode("/dnspod/domains").ChildNodes
                Dim e As XmlElement = CType(node, XmlElement)
                Dim childnode As XmlNodeList = e.ChildNodes
                For Each Cnodes As XmlNode In childnode

                    Dim ce As XmlElement = CType(Cnodes, XmlElement)
                    If ce.Name = "id" Then

                        strDomainId = strDomainId & ce.InnerText & "|"
                    End If

                    If ce.Name = "name" Then
                        ' ce is declared inside the loop, so each queued lambda keeps its own
                        ' element. The adds are queued after clearList, and BeginInvoke runs them
                        ' in the order queued.
                        toUi(Sub() ListBox1.Items.Add(ce.InnerText))
                    End If

                Next
            Next
        End If
    End Sub

    ' Items.Clear raises no SelectedIndexChanged, so the buttons that need a selection are set here.
    Private Sub clearList()
        ListBox1.Items.Clear()
        ListBox1_SelectedIndexChanged(ListBox1, EventArgs.Empty)
    End Sub

    ' Changes the controls on the thread that made them. A background thread hands the change on
    ' without waiting, so it never waits for a window that waits for tempLock. The thread is kept
    ' because Load, which starts the background threads, runs under Mono before InvokeRequired tells.
    ReadOnly uiThread As Threading.Thread = Threading.Thread.CurrentThread
    Private Sub toUi(ByVal change As MethodInvoker)
        If Threading.Thread.CurrentThread IsNot uiThread Then
            BeginInvoke(change)
        Else
            change()
        End If
    End Sub

    ' Held from a command until its reply in temp.xml has been read, by the window and the
    ' background update alike.
    Friend Shared tempLock As New Object
    ''' <summary>
    ''' getDomainList fills this and updateRecordList splits it.
    ''' </summary>
    Dim strDomainId As String = ""
    ''' <summary>
    ''' Query fragment for the record being rebuilt; it restarts at each record's id element.
    ''' </summary>
    Dim strRecord As String = ""
    ''' <summary>
    ''' Refreshes the domains, then for each one lists its records and sends Record.Modify with the
    ''' current IP for every record of type 1 or 3, keeping the other fields. It runs on the thread
    ''' started by btnLogin or on the thread of doUpdate.
    ''' </summary>
    Private Sub updateRecordList()
        SyncLock tempLock
            Dim suffix As String = ""
            toUi(Sub() lblCurState.Text = "正在登录服务器。。。")
            getDomainList()
            ' Reads the Domain.List reply that getDomainList left behind. After a failed send
            ' temp.xml is gone, checkCode gives "|", and the not-logged-in branch runs.
            Dim ErrorCode As String = checkCode().Split("|").GetValue(0).ToString

            If ErrorCode = "1" Then

                Dim strData As String
                strData = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml"


                strRecord = ""
                ' The trailing "|" leaves an empty last element, which ends the loop below.
                Dim aDomainId As String() = strDomainId.Split("|")

                ' The IP is fetched once and used for all domains.
                Dim myIP As String = getIP()

                Dim hasA As Boolean = False
                For Each str As String In aDomainId
                    If str = "" Then
                        Exit For
                    End If
                    'List记录列表纪录
                    Dim ErrorRecordCode, strListCmd, strListData As String
                    strListCmd = "Record.List"
                    strListData = strData & "&domain_id=" & str
                    Try
                        SendCommand(strListData, strListCmd)
                    Catch ex As Exception
                        toUi(Sub() btnLogin.Enabled = True)
                        Exit Sub
                    End Try

                    ErrorRecordCode = checkCode().Split("|").GetValue(0).ToString
                    If ErrorRecordCode = "1" Then

                        hasA = False

                        Dim doc As New XmlDocument()
                        ' The record list is held in memory before the loop, so Record.Modify
                        ' replacing temp.xml does not disturb the records still to visit.
                        doc.Load("temp.xml")
                        For Each node As XmlNode In doc.SelectSingleNode("/dnspod/records").ChildNodes
                            Dim e As XmlElement = CType(node, XmlElement)
                            Dim childnode As XmlNodeList = e.ChildNodes

                            Dim pr As String = ""
                            For Each Cnodes As XmlNode In childnode

                                Dim ce As XmlElement = CType(Cnodes, XmlElement)
                                ' Fields are appended in the order of the record's child elements,
                                ' and id starts a new fragment, so id must come first. For
                                ' example, id 7, name www, type 1, line L, mx 0, ttl 600 with
                                ' domain 3 gives
                                ' "&domain_id=3&record_id=7&sub_domain=www&record_type=1&record_line=L&mx=0&ttl=600&value="
                                ' followed by the new IP.
                                If ce.Name = "id" Then
                                    strRecord = "&domain_id=" & str & "&record_id=" & ce.InnerText
                                End If

                                If ce.Name = "name" Then
                                    strRecord = strRecord & "&sub_domain=" & ce.InnerText
                                End If
                                If ce.Name = "type" Then
                                    strRecord = strRecord & "&record_type=" & ce.InnerText
                                    ' Only types 1 and 3 are rewritten, and for type 3 a "." is
                                    ' appended after the IP.
                                    If ce.InnerText = "1" Or ce.InnerText = "3" Then
                                        hasA = True
                                        suffix = ""
                                        If ce.InnerText = "3" Then
                                            suffix = "."
                                        End If

                                    Else
                                        hasA = False
                                    End If

                                End If
                                If ce.Name = "line" Then
                                    strRecord = strRecord & "&record_line=" & ce.InnerText
                                End If
                                If ce.Name = "mx" Then
                                    strRecord = strRecord & "&mx=" & ce.InnerText
                                End If
                                If ce.Name = "ttl" Then
                                    strRecord = strRecord & "&ttl=" & ce.InnerText
                                End If
                                If ce.Name = "value" Then
                                    ' The record's old value is dropped in favour of the current
                                    ' IP plus the suffix.
                                    strRecord = strRecord & "&value=" & myIP & suffix
                                End If

                            Next

                            If hasA = True Then
                                Try
                                    ' The reply is not checked, so a record that fails does not
                                    ' stop the rest.
                                    SendCommand(strData & strRecord, "Record.Modify")
                                Catch ex As Exception
                                    toUi(Sub() lblCurState.Text = "尚未登录")
                                    toUi(Sub() btnLogin.Enabled = True)
                                    Exit Sub
                                End Try
                            End If

                        Next

                    End If
                Next
                ' This status is also set when some Record.List calls returned other codes; those
                ' domains are simply skipped.
                toUi(Sub() lblCurState.Text = "域名信息更新成功")

                toUi(Sub() ListBox1.Enabled = True)

            Else
                toUi(Sub() lblCurState.Text = "尚未登录")
                toUi(AddressOf clearList)
            End If
            toUi(Sub() btnLogin.Enabled = True)
        End SyncLock

    End Sub

    ''' <summary>
    ''' Lists the domains and returns the id of the one named strName, taken as the first child of
    ''' its domain element. A failed send or a code other than 1 shows a message and returns 0,
    ''' which becomes "0" as a String.
    ''' </summary>
    Public Function searchId(ByVal strName As String) As String

        SyncLock tempLock
            Dim strListCmd, strListdata As String
            strListdata = "login_email=" & Uri.EscapeDataString(txtUserName.Text) & "&login_password=" & Uri.EscapeDataString(txtPassword.Text) & "&format=xml"
            strListCmd = "Domain.List"
            Dim ErrorCode, ErrorMessage As String
            Try
                SendCommand(strListdata, strListCmd)
            Catch ex As Exception
                MsgBox("操作失败，请检查网络设置后重试。")
                Return 0
            End Try
            ErrorCode = checkCode().Split("|").GetValue(0).ToString
            ErrorMessage = checkCode().Split("|").GetValue(1).ToString
            If ErrorCode = "1" Then

                Dim doc As New XmlDocument()
                doc.Load("temp.xml")
                ' descendant:: finds a domain element anywhere below the root whose name child
                ' equals strName.
                Dim xpathEx As String = "descendant::domain[name='" & strName & "']"
                Dim domainNode As XmlNode = doc.DocumentElement.SelectSingleNode(xpathEx)

                Return domainNode.FirstChild.InnerText

            Else
                MsgBox(ErrorMessage)
                Return 0
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Every 60 seconds it fetches the public IP. When the IP differs from lblLastIP and both
    ''' credentials are filled in, it records the IP and runs updateRecordList on this thread. When
    ''' no IP can be fetched, it shows the offline status, empties the list and tries again on the
    ''' next pass.
    ''' </summary>
    Private Sub doUpdate()
        Do
            Dim ip As String = getIP()
            If ip <> "0.0.0.0" Then
                If lblLastIP.Text <> ip And txtUserName.Text <> "" And txtPassword.Text <> "" Then
                    ' The change is queued, not waited for, so lblLastIP may still show the old
                    ' address while the update runs.
                    toUi(Sub() lblLastIP.Text = ip)
                    toUi(Sub() btnLogin.Enabled = False)
                    ' The call is direct, so the next sleep starts only after the update finishes,
                    ' including any wait for tempLock.
                    updateRecordList()
                End If
            Else
                toUi(Sub() lblCurState.Text = "尚未登录，请检查网络设置后重试。")
                toUi(Sub() lblLastIP.Text = ip)
                toUi(AddressOf clearList)
            End If
            Dim interval As TimeSpan = New TimeSpan(0, 0, 60)
            ' The sleep comes after each pass, so the first check happens immediately at startup.
            System.Threading.Thread.Sleep(interval)
        Loop
    End Sub

    Private Sub txtAddDomain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddDomain.TextChanged
        If txtAddDomain.Text = "" Then
            btnAdd.Enabled = False
        Else
            btnAdd.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the ddns page of the PortalUrl setting in WebBrowser1 every 30 minutes from a
    ''' background thread, starting immediately.
    ''' </summary>
    Private Sub getGg()
        Dim interval As TimeSpan = New TimeSpan(0, 30, 0)
        Do
            toUi(Sub() WebBrowser1.Url = New System.Uri(ConfigurationManager.AppSettings("PortalUrl") & "ddns/"))
            toUi(AddressOf WebBrowser1.Update)
            System.Threading.Thread.Sleep(interval)
        Loop
    End Sub

    Private Sub start_getGg()
        Dim worker As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf getGg))
        worker.IsBackground = True
        worker.Start()

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim code As String = WebBrowser1.DocumentText
        ' Takes the first title element of the page. The browser is shown only when that element
        ' matches one fixed title, and hidden for any other page.
        code = Regex.Match(code, "<(\S?title)[^>]*>.*?</\1>").Groups(0).ToString
        If code = "<title>公告</title>" Then
            WebBrowser1.Visible = True
        Else
            WebBrowser1.Visible = False
        End If

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        frmHelp.Show()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        隐藏ToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub 退出ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 退出ToolStripMenuItem.Click
        btnExit_Click(sender, e)
    End Sub

    Private Sub 关于ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于ToolStripMenuItem.Click
        btnHelp_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Toggles between hiding the window and showing it restored. The menu item's text names the
    ''' action the next click will take.
    ''' </summary>
    Private Sub 隐藏ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 隐藏ToolStripMenuItem.Click

        If 隐藏ToolStripMenuItem.Text = "隐藏" Then
            Me.Hide()
            隐藏ToolStripMenuItem.Text = "显示"
        Else

            Me.Show()
            Me.WindowState = FormWindowState.Normal

            隐藏ToolStripMenuItem.Text = "隐藏"
        End If
    End Sub

    ''' <summary>
    ''' A system close command (WM_SYSCOMMAND with SC_CLOSE, from the title bar or Alt+F4) hides the
    ''' window instead of closing it, so the background loops keep running. Quitting goes through
    ''' btnExit_Click, which saves the config.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case &H112
                If m.WParam.ToInt32() = &HF060 Then
                    Me.Hide()
                    隐藏ToolStripMenuItem.Text = "显示"
                    Exit Sub
                End If
        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub btnManger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManger.Click
        ' ShowDialog makes the main window wait until the manager form closes.
        Dim managerForm As New frmManger
        managerForm.ShowDialog()

    End Sub


    ''' <summary>
    ''' Appends a line made of the current time and strDo to Log.txt in the startup folder, using
    ''' the system's default encoding. Any error is ignored.
    ''' </summary>
    Private Sub SaveLog(ByRef strDo As String)
        Try

            Dim fs As New FileStream(Application.StartupPath & "\" & "Log.txt", FileMode.Append, FileAccess.Write)
            Dim strWrite As String = Now.ToString & strDo & vbCrLf
            Dim DataToWrite As Byte() = System.Text.Encoding.Default.GetBytes(strWrite)
            fs.Write(DataToWrite, 0, DataToWrite.Length)
            fs.Flush()
            fs.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
