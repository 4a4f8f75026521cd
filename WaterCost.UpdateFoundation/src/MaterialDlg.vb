''' <summary>
''' Dialog that SetupMaterial shows to choose how a duplicate material code is handled.
''' </summary>
Public Class MaterialDlg

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    Private Sub ButtonReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReplace.Click

    End Sub
End Class
