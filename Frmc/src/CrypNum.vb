''' <summary>
''' Turns a number into a serial string and back: Encrypto adds a key, reverses the hex digits and
''' puts a 1 in front, and Decrypto undoes these steps in reverse order.
''' </summary>
Public Class CrypNum
    Public Shared Function Encrypto(ByVal key As Long, ByVal src As Long) As String
        Dim dest As String
        Dim i As Long
        ' Example: key 250 and src 6 give 256, which is &H100 and reverses to 001.
        i = key + src
        dest = Hex(i)
        Dim strret As String
        strret = ""
        For j As Integer = dest.Length - 1 To 0 Step -1
            strret = strret & dest.Substring(j, 1)
        Next
        ' The leading 1 keeps the leading zeros of the reversed digits, so 001 becomes &H1001 and
        ' the method returns "4097". When the reversed digits already number 16, the added 1 makes
        ' a value too large for a Long.
        strret = "1" & strret
        Return CType("&H" & strret, Long).ToString
    End Function

    ''' <summary>
    ''' The parameter order is the reverse of Encrypto's. Hex(4097) is 1001; dropping the first
    ''' character leaves 001, which reverses to &amp;H100 = 256, and 256 minus key 250 gives 6.
    ''' </summary>
    Public Shared Function Decrypto(ByVal src As Long, ByVal key As Long) As Long
        Dim strsrc As String
        strsrc = ""
        Dim strsrch As String
        Dim mhex As String = Hex(src)
        strsrch = Microsoft.VisualBasic.Right(mhex, Len(mhex) - 1)
        For j As Integer = strsrch.Length - 1 To 0 Step -1
            strsrc = strsrc & strsrch.Substring(j, 1)
        Next
        Dim dest As Long
        dest = CType("&H" & strsrc, Long)
        Return dest - key
    End Function
End Class
