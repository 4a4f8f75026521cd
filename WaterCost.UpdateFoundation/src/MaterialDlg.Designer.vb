Partial Class MaterialDlg
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

    '窗体重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonRename As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonReplace As System.Windows.Forms.Button
    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonRename = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ButtonReplace = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.ButtonOk.Location = New System.Drawing.Point(257, 137)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(104, 23)
        Me.ButtonOk.TabIndex = 5
        Me.ButtonOk.Text = "不安装"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(23, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(329, 90)
        Me.Label1.TabIndex = 7
        '
        'ButtonRename
        '
        Me.ButtonRename.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonRename.Location = New System.Drawing.Point(150, 137)
        Me.ButtonRename.Name = "ButtonRename"
        Me.ButtonRename.Size = New System.Drawing.Size(94, 23)
        Me.ButtonRename.TabIndex = 8
        Me.ButtonRename.Text = "使用新代号"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(22, 108)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(261, 24)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.Text = "之后采用相同的处理方法(一般选中该项)"
        '
        'ButtonReplace
        '
        Me.ButtonReplace.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.ButtonReplace.Location = New System.Drawing.Point(43, 137)
        Me.ButtonReplace.Name = "ButtonReplace"
        Me.ButtonReplace.Size = New System.Drawing.Size(94, 23)
        Me.ButtonReplace.TabIndex = 10
        Me.ButtonReplace.Text = "替换已安装"
        '
        'MaterialDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(377, 168)
        Me.Controls.Add(Me.ButtonReplace)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ButtonRename)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MaterialDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "材料代号重复"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
