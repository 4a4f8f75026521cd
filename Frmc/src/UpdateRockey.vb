''' <summary>
''' Calls a native library that talks to the encryption lock. UpdateRockey turns the library's Int32
''' status codes into Boolean results, and UpdateRockeyDll declares the entry points and their
''' codes. RockeyWriter reads the bits stored in the lock through RDE, ORs in one ration's mask from
''' RationMap, and writes the result back through WDE.
''' </summary>
Public Class UpdateRockey
    ''' <summary>
    ''' Returns True only when O reports RUN_OK. Any other code falls through to the function's
    ''' default value, False.
    ''' </summary>
    Private Shared Function HaveRockey() As Boolean
        Dim ret As Int32
        ret = UpdateRockeyDll.O()
        If ret = UpdateRockeyDll.RUN_OK Then
            Return True
        End If
    End Function

    '返回0使用者编号未取得
    Public Shared Function GetUserId(ByRef userid As Integer) As Boolean
        Dim ret As Int32
        ret = UpdateRockeyDll.U()       '返回使用者编号
        ' A zero or negative code, including the error codes -1 to -3, means no user number was
        ' read, and userid is left unchanged.
        If ret <= 0 Then
            Return False
        Else
            userid = ret
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same pattern for the remaining warning count from G: a positive value is stored in count,
    ''' and a zero or negative value returns False.
    ''' </summary>
    Private Shared Function GetNowCount(ByRef count As Integer) As Boolean
        Dim ret As Int32
        ret = UpdateRockeyDll.G()       '返回提示次数
        If ret <= 0 Then
            Return False
        Else
            count = ret
            Return True
        End If
    End Function
End Class


#Region " 声明 "
''' <summary>
''' The Declare statements bind to the library's exports by name, so renaming O, U, G, WDE or RDE
''' breaks the binding.
''' </summary>
Public Class UpdateRockeyDll

    Public Const RUN_OK As Int32 = 0                   '测试成功
    Public Const RUM_ERROR As Int32 = -1               '测试出错
    Public Const NO_RUCKEY As Int32 = -2               '没发现加密锁
    Public Const TIME_OUNT As Int32 = -3               '发现锁超过一个时出现超时

    Declare Function O Lib "SlSD_DE_Talrelia" () As Int32      '检查加密锁是否以插入加密系统
    Declare Function U Lib "SlSD_DE_Talrelia" () As Int32    '取得加密锁中使用者编号
    Declare Function G Lib "SlSD_DE_Talrelia" () As Int32     '取得拉层中已剩余的提示警告次数
    Declare Function WriteCount Lib "SlSD_DE_Talrelia" (ByVal count As Integer) As Int32    '写入剩余提示警告次数
    Declare Function HaveNetRockey Lib "SlSD_DE_Talrelia" () As Boolean     '判断锁是应密码：true 局域网，false单机锁
    ''' <summary>
    ''' WDE receives the lock value as eight Integers, each holding two decimal digits of the
    ''' 16-digit string built in RockeyWriter.
    ''' </summary>
    Declare Function WDE Lib "SlSD_DE_Talrelia" (ByVal i1 As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal i4 As Integer, ByVal i5 As Integer, ByVal i6 As Integer, ByVal i7 As Integer, ByVal i8 As Integer) As Int32
    Declare Function RDE Lib "SlSD_DE_Talrelia" () As String
End Class
#End Region


''' <summary>
''' ORs one ration's mask into the lock value. Example: a stored value of 1 and ration 780002 (mask
''' 131072) give 131073. This is padded to 0000000000131073 and written as 00, 00, 00, 00, 00, 13,
''' 10, 73.
''' </summary>
Public Class RockeyWriter
    Public Shared Function WriteRockey(ByVal RationsortInstalled As Integer) As Boolean
        Dim res As Int32
        res = UpdateRockeyDll.G()
        Try
            Dim A As Long = CLng(UpdateRockeyDll.RDE())                                            '读取密码锁中已写入的定额位
            Dim htRationsort As Hashtable = Frmc.RationMap.GetHSRationsort()                           '获取此定额转换至密码锁的转换列表
            ' An id that is not in the table yields Nothing, which CLng turns into 0, so B equals
            ' A and the unchanged value is written back. Because OR keeps bits that are already
            ' set, writing the same ration twice leaves the value as it was.
            Dim B As Long = A Or CLng(htRationsort.Item(RationsortInstalled))                          '将1加入定额表其中的一位


            Dim C As String
            ' Pads the decimal form to 16 digits. The largest value that all 51 masks can form,
            ' 2251799813685247, has exactly 16 digits. A longer string makes the Substring length
            ' negative, and the exception is turned into False.
            C = "0000000000000000".Substring(0, 16 - B.ToString().Length) + B.ToString()

            UpdateRockeyDll.WDE(CInt(C.Substring(0, 2)), CInt(C.Substring(2, 2)), CInt(C.Substring(4, 2)), CInt(C.Substring(6, 2)), CInt(C.Substring(8, 2)), CInt(C.Substring(10, 2)), CInt(C.Substring(12, 2)), CInt(C.Substring(14, 2)))     '写入密码锁中
        Catch ex As Exception
            ' Any exception returns False. Examples are RDE returning text that CLng cannot parse,
            ' or a failed CInt. Such exceptions occur before WDE is called, so nothing is written
            ' in those cases.
            Return False
        End Try
        Return True
    End Function
End Class
