' Fetches web pages and talks to a form-posting remote API, then turns the XML replies into
' DataTables and saves tables to an Access database. htmlGetter fetches a page in a chosen
' encoding, and getIP pulls the public address out of one such page. SendCommand posts form data
' and writes the reply to a file, which GetDomainList and GetRecordList read back by that same
' file name, so each call overwrites the file the previous one left. GetAllRecordList merges
' record tables across domains, db pushes a table's pending row changes to the database, and
' checkCode reads the status from a saved reply.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Module Module1
    Public Function htmlGetter(ByVal url As String, ByVal post As String, ByVal codename As String, ByVal isPost As Boolean, ByVal Referer As String) As String

        Dim Encoding As Encoding = System.Text.Encoding.GetEncoding(codename)
        Dim request As HttpWebRequest = WebRequest.Create(url)
        ' Turning off Expect100Continue sends the body at once instead of first waiting for a 100
        ' Continue reply.
        request.ServicePoint.Expect100Continue = False

        Dim bs As Byte() = Encoding.GetBytes(post)
        If isPost Then
            request.Method = "POST"
        End If
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = bs.Length
        request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.2; .NET CLR 1.1.4322; .NET CLR 2.0.50727)"
        ' In VB a string equals Nothing when it is empty, so passing "" skips the Referer header
        ' just as Nothing does.
        If Referer <> Nothing Then
            request.Referer = Referer
        End If
        If isPost Then
            Dim reqStream As Stream = request.GetRequestStream()
            reqStream.Write(bs, 0, bs.Length)
            reqStream.Close()
        End If
        Dim content As String
        Try
            Dim response As HttpWebResponse
            response = request.GetResponse
            Dim sr As StreamReader = New StreamReader(response.GetResponseStream, Encoding)
            content = sr.ReadToEnd
            response.Close()
        Catch ex As WebException
            content = "您的IP地址是：[0.0.0.0]"
        End Try
        Return content
    End Function

    Public Function getIP() As String
        Dim st As String = ""
        st = htmlGetter("http://www.99wzdh.com/yourip.asp", "", "gb2312", False, "")
        Dim reg As Regex = New Regex("您的IP地址是：\[(?<ip>.*)\]")

        Dim match As Match = reg.Match(st)
        st = match.Groups(1).Value
        If st = "" Then
            st = "0.0.0.0"
        End If
        Return st
    End Function
    ''' <summary>
    ''' The UTF-8 reply is split on line feeds and written line by line to strFile, which is
    ''' relative and so lands in the current directory.
    ''' </summary>
    Public Sub SendCommand(ByVal strData As String, ByVal strCmd As String, ByVal strFile As String)
        Dim getRequest As New Net.WebClient
        getRequest.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        '将POST数据字符串转成byte数组
        Dim postData As Byte() = Encoding.ASCII.GetBytes(strData)

        '向指定的URI上传数据缓冲区
        Dim response As Byte() = getRequest.UploadData("https://www.dnspod.com/API/" & strCmd, "POST", postData)

        '获取结果
        Dim result() As String = System.Text.Encoding.UTF8.GetString(response).Split(vbLf)

        '写入文件
        File.WriteAllLines(strFile, result)
    End Sub

    Public Function GetDomainList(ByVal strLogin_email As String, ByVal strPassword As String) As Data.DataTable
        Dim dtDomain As DataTable

        '拼接POST数据
        Dim strData As String = "login_email=" & Uri.EscapeDataString(strLogin_email) & "&login_password=" & Uri.EscapeDataString(strPassword) & "&format=xml"

        'POST数据目标URL
        Dim strCmd As String = "Domain.List"

        '获取Domain_List
        SendCommand(strData, strCmd, "Domain_List.xml")

        ' This name must match the file passed to SendCommand just above.
        Dim strPath As String = "Domain_List.xml"   '数据源
        '将xml文件读入到dataset
        Dim ds As New DataSet
        ds.ReadXml(strPath)
        ' The result is Nothing when the reply holds no domain elements.
        dtDomain = ds.Tables("domain")


        Return dtDomain

    End Function

    Public Function GetRecordList(ByVal strLogin_email As String, ByVal strPassword As String, ByVal strDomain_id As String) As DataTable
        Dim dtRecord As DataTable

        '拼接POST数据
        Dim strData As String = "login_email=" & Uri.EscapeDataString(strLogin_email) & "&login_password=" & Uri.EscapeDataString(strPassword) & "&format=xml&domain_id=" & strDomain_id

        'POST数据目标URL
        Dim strCmd As String = "Record.List"

        '获取Record_List
        SendCommand(strData, strCmd, "Record_List.xml")

        Dim strPath As String = "Record_List.xml"   '数据源
        '将xml文件读入到dataset
        Dim ds As New DataSet
        ds.ReadXml(strPath)
        dtRecord = ds.Tables("record")
        ' A domain without records, or an error reply, has no record elements: an empty table.
        If dtRecord Is Nothing Then Return New DataTable
        '添加状态列
        dtRecord.Columns.Add("status", GetType(Boolean))
        ' Each row's status is derived from enabled: "0" gives False and any other value gives
        ' True.
        For i As Integer = 0 To dtRecord.Rows.Count - 1
            If dtRecord.Rows(i)("enabled") = 0 Then
                dtRecord.Rows(i)("status") = False
            Else
                dtRecord.Rows(i)("status") = True
            End If
        Next


        dtRecord.Columns.Add("domain_id")
        ' domain_id becomes the first column, so every table from this method has the same column
        ' order.
        dtRecord.Columns("domain_id").SetOrdinal(0)
        Dim dr As DataRow
        For Each dr In dtRecord.Rows
            dr("domain_id") = strDomain_id
        Next
        ' Callers receive the key as record_id, not id.
        dtRecord.Columns("id").ColumnName = "record_id"

        Return dtRecord

    End Function


    Public Function GetAllRecordList(ByVal strLogin_email As String, ByVal strPassword As String, ByVal dtDomain As DataTable) As DataTable
        Dim dtAllRecord As New DataTable

        Dim dtOneRecord As DataTable
        ' nullFlag stays True until the first non-empty table, which is then used directly as the
        ' result; later tables only have their rows appended.
        Dim nullFlag As Boolean = True

        Dim dr As DataRow
        For Each dr In dtDomain.Rows
            dtOneRecord = GetRecordList(strLogin_email, strPassword, dr("id").ToString)
            If nullFlag = True Then
                If dtOneRecord.Rows.Count > 0 Then
                    dtAllRecord = dtOneRecord
                    nullFlag = False
                End If
            Else
                If dtOneRecord.Rows.Count > 0 Then
                    ' Rows are copied by position into an array sized to the merged table, so
                    ' later tables must share the first table's column order.
                    Dim drArray(dtAllRecord.Columns.Count - 1) As Object
                    For i As Integer = 0 To dtOneRecord.Rows.Count - 1
                        '取得每一行的数据
                        dtOneRecord.Rows(i).ItemArray.CopyTo(drArray, 0)
                        dtAllRecord.Rows.Add(drArray)
                    Next
                End If
            End If

        Next


        ' If no domain has records, the result is an empty table with no columns.
        Return dtAllRecord
    End Function

    ''' <summary>
    ''' Any ']' in the table name is doubled, so the name stays inside the brackets.
    ''' </summary>
    Public Sub db(ByVal strTable As String, ByVal dt As DataTable)
        'ADO.NET数据库连接字符串
        Dim strDb As String = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = config.mdb"

        'ADO.NET OLEDB数据库连接对象
        Dim conn As New OleDb.OleDbConnection(strDb)

        '建立DataAdapter数据表适配器
        Dim da As New OleDb.OleDbDataAdapter("select * from [" & Replace(strTable, "]", "]]") & "]", conn)

        'CommandBuilder自动生成insert、update、delete命令
        Dim cmdBuilder As OleDb.OleDbCommandBuilder
        ' The builder derives insert, update and delete commands from the select, and it must
        ' exist before Update runs so the adapter can apply dt's changed rows.
        cmdBuilder = New OleDb.OleDbCommandBuilder(da)

        'DataAdapter更新回数据库
        da.Update(dt)
    End Sub

    Public Function checkCode(ByVal strFilename As String) As String

        '初始化XmlDocument
        Dim doc As New System.Xml.XmlDocument
        ' With no resolver, external entities and DTDs are not fetched while loading.
        doc.XmlResolver = Nothing
        doc.Load(strFilename)
        '将需要查找子节点的节点追加
        Dim xn As Xml.XmlNodeList = doc.SelectSingleNode("/dnspod/status").ChildNodes
        Dim strCode As String = ""
        Dim strMsg As String = ""
        '遍历status的子节点

        For Each subNode As Xml.XmlNode In xn
            '将子节点转换为元素
            Dim xe As Xml.XmlElement = CType(subNode, Xml.XmlElement)
            If xe.Name = "code" Then
                strCode = xe.InnerText
            End If
            If xe.Name = "message" Then
                strMsg = xe.InnerText
            End If
        Next
        ' A code of "1" with message "ok" gives "1|ok"; when a child element is missing, its part
        ' is left empty, giving "|" when both are.
        Return strCode & "|" & strMsg
    End Function

End Module
