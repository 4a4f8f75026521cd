Imports Frmc

Public Class FrmcTests
    <Fact>
    Public Sub SerialDialogWithoutDongleSaysNoneWasFound()
        ' With no dongle attached and userId 0, the ID box must show the not-found text as soon as
        ' the dialog is shown.
        Using dlg As New GetSerialDlg(0, 500000, 500000)
            dlg.Show()
            Assert.Equal("没有找到加密锁", dlg.Controls("TextBoxID").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceStaysInForceWithoutDongle()
        Dim userId As Integer
        ' Without a dongle GetUserId returns False, userId stays 0, and WriteRockey reports that
        ' nothing was written.
        Assert.False(UpdateRockey.GetUserId(userId))
        Assert.Equal(0, userId)
        Assert.False(RockeyWriter.WriteRockey(500000))
    End Sub

    <Fact>
    Public Sub DecryptoUndoesEncrypto()
        ' Encrypto takes the key first, Decrypto takes it second; 15 under key 1 round-trips
        ' through 257.
        Assert.Equal("257", CrypNum.Encrypto(1, 15))
        Assert.Equal(15L, CrypNum.Decrypto(257, 1))
        Assert.Equal(123456L, CrypNum.Decrypto(CLng(CrypNum.Encrypto(500000, 123456)), 500000))
    End Sub

    <Fact>
    Public Sub EachRationSortHasItsOwnDongleBit()
        Dim map As Hashtable = RationMap.GetHSRationsort()
        Dim map01 As Hashtable = RationMap.GetHSRationsort01()
        Assert.Equal(1024L, map(500000))
        For Each m As Hashtable In New Hashtable() {map, map01}
            Dim bits As Long = 0
            For Each value As Long In m.Values
                ' value And (value - 1) is zero only for a power of two, e.g. 1024 And 1023 = 0,
                ' so each entry is one bit, and the running OR shows no two entries share a bit.
                Assert.True(value > 0 AndAlso (value And (value - 1)) = 0)
                Assert.Equal(0L, bits And value)
                bits = bits Or value
            Next
        Next
        Assert.Equal(map.Count, map01.Count)
        For Each key As Integer In map.Keys
            ' Both maps agree on every key except these two, whose bits are swapped.
            If key = 20071222 OrElse key = 20090001 Then
                Assert.Equal(map(key), map01(If(key = 20071222, 20090001, 20071222)))
            Else
                Assert.Equal(map(key), map01(key))
            End If
        Next
    End Sub
End Class
