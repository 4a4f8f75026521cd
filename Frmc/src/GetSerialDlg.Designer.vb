<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetSerialDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxID As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxSerial1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxID = New System.Windows.Forms.TextBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(14, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "请输入序列号:"
        '
        'TextBoxSerial1
        '
        Me.TextBoxSerial1.Location = New System.Drawing.Point(105, 74)
        Me.TextBoxSerial1.MaxLength = 30
        Me.TextBoxSerial1.Name = "TextBoxSerial1"
        Me.TextBoxSerial1.Size = New System.Drawing.Size(266, 21)
        Me.TextBoxSerial1.TabIndex = 1
        Me.TextBoxSerial1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "当前用户ID:"
        '
        'TextBoxID
        '
        Me.TextBoxID.BackColor = System.Drawing.SystemColors.Control
        Me.TextBoxID.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBoxID.ForeColor = System.Drawing.Color.Red
        Me.TextBoxID.Location = New System.Drawing.Point(104, 23)
        Me.TextBoxID.Name = "TextBoxID"
        Me.TextBoxID.ReadOnly = True
        Me.TextBoxID.Size = New System.Drawing.Size(272, 26)
        Me.TextBoxID.TabIndex = 8
        Me.TextBoxID.Text = ""
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(305, 134)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(78, 23)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "取消(&C)"
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(189, 134)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(78, 23)
        Me.ButtonOk.TabIndex = 5
        Me.ButtonOk.Text = "确定(&O)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(105, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(252, 18)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "查询电话:010-55501234-100、13900000000"
        '
        'GetSerialDlg
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(404, 171)
        Me.Controls.Add(Me.TextBoxID)
        Me.Controls.Add(Me.TextBoxSerial1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GetSerialDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "输入定额安装序列号"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxSerial1 As System.Windows.Forms.TextBox
End Class
