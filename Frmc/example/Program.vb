''' <summary>
''' 示例：读取加密锁中的使用者编号，像 FormMain.UpdateRockey 一样打开序列号对话框，输出对话框结果
''' </summary>
Module Program
    ''' <summary>
    ''' Passed twice to the serial dialog below.
    ''' </summary>
    Private Const FoundationID As Integer = 500000    '定额ID号，同 constval.FoundationID

    <STAThread()>
    Sub Main()
        Dim userId As Integer
        Dim found As Boolean = Frmc.UpdateRockey.GetUserId(userId)
        Console.WriteLine("GetUserId: {0}, UserId: {1}", found, userId)

        ' The same constant fills both id arguments, and userId is passed even when no dongle was
        ' found; Using disposes the dialog once ShowDialog returns.
        Using dlg As New Frmc.GetSerialDlg(userId, FoundationID, FoundationID)
            Console.WriteLine(dlg.ShowDialog().ToString())
        End Using
    End Sub
End Module
