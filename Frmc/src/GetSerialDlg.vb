''' <summary>
''' Dialog that checks a serial typed by the user against the lock's user number and, when the
''' serial matches, records an installed ration in the lock. The constructor stores the lock id, the
''' key used by Encrypto and the ration number whose bit RockeyWriter.WriteRockey sets. Load shows
''' the id, and the OK button runs the check and then the write.
''' </summary>
Public Class GetSerialDlg
    Private _id As Integer
    Private _ration As Integer
    Private _OldRationSort As Integer
    Public Sub New(ByVal id As Integer, ByVal ration As Integer, ByVal OldRationSort As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        _id = id
        _ration = ration
        _OldRationSort = OldRationSort
    End Sub

    Private Sub GetSerialDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An id of 0 means no lock was found, so the box shows a message instead of a number.
        If _id <> 0 Then
            Me.TextBoxID.Text = _id.ToString
        Else
            Me.TextBoxID.Text = "没有找到加密锁"
        End If
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Dim bOK As Boolean = True
        Dim bCrypOK As Boolean = False
        ' AndAlso skips the comparison when _id is 0, so the message text is never parsed as a
        ' Long. The expected serial is Encrypto(_ration, id); for example, ration 250 and id 6
        ' expect 4097.
        If _id <> 0 AndAlso Me.TextBoxSerial1.Text = CrypNum.Encrypto(_ration, CType(Me.TextBoxID.Text, Long)) Then
            bCrypOK = True
        End If
        If bCrypOK Then
            Me.DialogResult = DialogResult.OK
            ' DialogResult stays OK only if the lock write succeeds. Otherwise No tells the caller
            ' that the serial was right but the write failed.
            If Not RockeyWriter.WriteRockey(_OldRationSort) Then
                Me.DialogResult = DialogResult.No
            End If
            Me.Close()
        Else
            ' A wrong serial leaves the dialog open so the user can try again.
            MessageBox.Show("序列号错误！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub
End Class
