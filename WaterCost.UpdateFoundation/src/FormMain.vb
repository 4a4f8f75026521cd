' Drives a one-shot setup. A button click copies an Access database file to the root of C: or D:
' and opens an OLE DB connection to it. It also opens a SQL Server connection with a transaction
' and checks whether setup was already done. Next it shows a Frmc.GetSerialDlg, then runs
' foundation and material setup and commits or rolls back. The shared progress controls, exposed
' through SetText and StepIn, let other code report progress. The shared Conn and HaveBegin tie
' file creation to its deletion on close.
Imports Frmc

Public Class FormMain
    Private components As System.ComponentModel.IContainer          '定义组件变量
    ''' <summary>
    ''' These are shared so the static SetText and StepIn can reach them; they stay Nothing until
    ''' FormMain_Load assigns them, so calling either earlier throws.
    ''' </summary>
    Private Shared PG As System.Windows.Forms.ProgressBar          '定义进度条,进度状态变量
    Private Shared PT As System.Windows.Forms.Label
    ''' <summary>
    ''' True once the database file has been written; the Closing handler uses it to decide whether
    ''' to delete the copy.
    ''' </summary>
    Private Shared HaveBegin As Boolean

    ''' <summary>
    ''' Holds the open Access connection so ClearAccessFile can close it before deleting the file it
    ''' locks.
    ''' </summary>
    Private Shared Conn As OleDb.OleDbConnection
    <STAThread()> _
    Public Shared Sub Main()
        Dim Setup As New FormMain           '实例化Form对象Setup
        Application.Run(Setup)              '运行窗体
    End Sub
    Public Sub New()
        MyBase.New()        '初始化窗体
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DoEvents lets the label repaint while setup runs on the UI thread.
    ''' </summary>
    Public Shared Sub SetText(ByVal t As String)
        PT.Text = t
        Application.DoEvents()
    End Sub

    Public Shared Sub StepIn(ByVal i As Integer)
        PG.Increment(i)
        Application.DoEvents()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Returns False, after a message, when GetUserId fails. Otherwise it reads RationSort from the
    ''' first row of the FoundationRationSort table, so that table needs at least one row. The
    ''' result is True only when the dialog closes with OK.
    ''' </summary>
    Public Shared Function UpdateRockey(ByVal isRocky As Boolean) As Boolean
        Dim UserId, RationSort As Integer

        If Frmc.UpdateRockey.GetUserId(UserId) = False Then
            Resource.ShowMessage("WAR_INSERTROCKEY")
            Return False
        End If
        Dim str1 As String
        str1 = "FoundationRationSort"
        Dim dt As DataTable
        dt = Foundation.GetTable(str1, "", "")
        RationSort = CInt(dt.Rows(0)("RationSort"))

        Dim dlg As New Frmc.GetSerialDlg(UserId, 500000, RationSort)
        If dlg.ShowDialog() = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub BeginsetupFoundation()

        Dim Conn As OleDb.OleDbConnection
        Dim trans As SqlClient.SqlTransaction
        Dim connF As SqlClient.SqlConnection
        Dim Ret As Boolean

        Conn = GetAccessFile()
        FormMain.Conn = Conn
        connF = GetFoundationConn()
        ' The transaction exists only when connF does; the Nothing check below returns before
        ' trans is ever used.
        If Not connF Is Nothing Then
            trans = connF.BeginTransaction()
        End If

        Me.Refresh()

        PG.Value = 0
        PT.Text = "初始化连接..."
        PG.Visible = True
        PT.Visible = True
        Me.Refresh()
        If connF Is Nothing Then
            Resource.ShowMessage("WAR_SETUP_FAILED", 2)
            Return

        Else
            ' Each connection that opens adds 20 to the bar, so both together give 40 before setup
            ' starts.
            PG.Increment(20)
        End If
        If (Conn Is Nothing) Then
            ' Closing the connection rolls back the transaction begun on it.
            connF.Close()
            Resource.ShowMessage("WAR_SETUP_FAILED", 3)
            Return
        Else
            PG.Increment(20)
        End If
        ' An existing installation ends the program without showing the dialog.
        If Foundation.HaveSetup(Conn, trans) Then
            connF.Close()
            Me.Close()
            Application.Exit()
            Return
        End If
        If UpdateRockey(False) = False Then
            connF.Close()
            Me.Close()
            Application.Exit()
            Return
        End If
        ' Ret ends True only when both setups return True; an exception counts as failure. Finally
        ' commits or rolls back, closes both connections and deletes the copied file whatever the
        ' outcome.
        Try
            If Foundation.SetupFoundation() Then
                If Material.SetupMaterial(Conn, trans) Then

                    Ret = True
                End If
            Else
                Ret = False

            End If
        Catch ex As Exception

            Ret = False
        Finally

            If Ret = True Then
                trans.Commit()
            Else
                trans.Rollback()
            End If
            connF.Close()

            If Not FormMain.Conn Is Nothing Then
                ' Conn and FormMain.Conn are the same object, assigned together after
                ' GetAccessFile.
                Conn.Close()
            End If
            FormMain.Conn = Nothing
            ClearAccessFile()
        End Try
        ' On failure the progress controls are hidden so the form returns to its idle look and the
        ' buttons can start another attempt.
        If Ret Then
            PG.Value = PG.Maximum
            PT.Text = "安装完成!"
            Resource.ShowMessage("WAR_SETUP_OK", constval.FoundationName)
            Application.Exit()
        Else
            Resource.ShowMessage("WAR_SETUP_FAILED", 4)
            PG.Visible = False
            PT.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Tries C:\ first, then D:\, and returns Nothing when neither write succeeds. HaveBegin is set
    ''' before connecting, so closing the form still cleans up. When the connection throws, the
    ''' message is shown and the copied file is deleted.
    ''' </summary>
    Private Function GetAccessFile() As OleDb.OleDbConnection
        Dim filename As String
        Dim Conn As OleDb.OleDbConnection
        ClearAccessFile()
        filename = "C:\foundation.mdb"
        If Utility.WriteFile("foundation.mdb", filename) = False Then
            filename = "d:\foundation.mdb"
            If Utility.WriteFile("foundation.mdb", filename) = False Then
                Return Nothing
            End If
        End If

        HaveBegin = True
        Try
            Conn = DBConn.GetAccessConn(filename, Frmc.ConstVal.AccessPass)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        If Conn Is Nothing Then
            ClearAccessFile()
        End If
        Return Conn
    End Function
    ''' <summary>
    ''' All exceptions are swallowed; if a delete fails, HaveBegin keeps its value and the Closing
    ''' handler tries again.
    ''' </summary>
    Private Sub ClearAccessFile()
        Try
            If Not FormMain.Conn Is Nothing Then
                Conn.Close()
            End If
            FormMain.Conn = Nothing
            If System.IO.File.Exists("C:\foundation.mdb") Then
                System.IO.File.Delete("C:\foundation.mdb")
                HaveBegin = False
            End If
            If System.IO.File.Exists("d:\foundation.mdb") Then
                System.IO.File.Delete("d:\foundation.mdb")
                HaveBegin = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tries empty credentials first and falls back to the sa login only when that gives Nothing.
    ''' </summary>
    Private Function GetFoundationConn() As SqlClient.SqlConnection
        Dim DbConnection As SqlClient.SqlConnection
        DbConnection = DBConn.GetFoundationCnn("", "")
        If DbConnection Is Nothing Then
            DbConnection = DBConn.GetFoundationCnn("sa", "YOUR_PASSWORD")
        End If
        Return DbConnection
    End Function


    ''' <summary>
    ''' Binds the shared progress references that SetText, StepIn and the setup code rely on.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PG = PBar
        PT = LabelPross
        PG.Maximum = Frmc.ConstVal.MaxProgress
        LabelRationName.Text = "安装：" & constval.FoundationName
        Me.Text = "示例软件：" & constval.FoundationName
        Label2.Text = constval.strtime
    End Sub

    Private Sub FormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If HaveBegin Then
            ClearAccessFile()
        End If
    End Sub

    Private Sub LabelRationName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelRationName.Click

    End Sub

    Private Sub PBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBar.Click

    End Sub


    ''' <summary>
    ''' Sets isTableSoft to True and disables both buttons for the length of the setup. ButtonOk
    ''' runs the same setup with the flag False and leaves the buttons enabled.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Button1.Enabled = False
        ButtonCancel.Enabled = False
        isTableSoft = True
        BeginsetupFoundation()
        ButtonCancel.Enabled = True
        Button1.Enabled = True

    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        isTableSoft = False
        BeginsetupFoundation()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
