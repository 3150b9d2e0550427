<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtHelp
        '
        Me.txtHelp.Location = New System.Drawing.Point(12, 12)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.Size = New System.Drawing.Size(400, 220)
        Me.txtHelp.TabIndex = 0
        Me.txtHelp.Text = "1. 没有DNSPod帐号的，请先点击【申请ID】注册。" & vbCrLf & vbCrLf & _
            "2. 输入帐号的E-Mail和密码，点击【登录】，列表中显示帐号下的所有域名。" & vbCrLf & vbCrLf & _
            "3. 登录后，每个域名的A记录和MX记录都指向本机当前的IP。程序每60秒检查一次IP，IP变化后自动更新。" & vbCrLf & vbCrLf & _
            "4. 在【域名管理】中输入域名后点击【添加】，或选中列表中的域名后点击【删除】。" & vbCrLf & vbCrLf & _
            "5. 选中域名后点击【管理】，可以查看、添加、修改和删除该域名的记录。" & vbCrLf & vbCrLf & _
            "6. 点击窗口的关闭按钮，程序隐藏到系统托盘，继续自动更新；双击托盘图标可再次显示。"
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 244)
        Me.Controls.Add(Me.txtHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "说明"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
End Class
