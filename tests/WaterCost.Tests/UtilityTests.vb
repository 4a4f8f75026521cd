Imports System.IO
Imports WaterCost.UpdateFoundation

Public Class UtilityTests
    ''' <summary>
    ''' An integer key, two strings and a Boolean let one table cover numeric, quoted-string and bit
    ''' formatting.
    ''' </summary>
    Private Shared Function NewTable() As DataTable
        Dim table As New DataTable("T")
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("Spell", GetType(String))
        table.Columns.Add("Active", GetType(Boolean))
        Return table
    End Function

    <Fact>
    Public Sub InsertQuotesStringsAndWritesBooleansAsBits()
        Dim table As DataTable = NewTable()
        Dim format As String = Utility.GetInsertFormatStr(table)
        ' FormatBool is the format provider; strings are quoted with their apostrophes doubled,
        ' and True becomes 1.
        Dim sql As String = String.Format(New FormatBool, format, New Object() {7, "O'Neil", "ON", True})
        Assert.Equal("INSERT DBO.T ([Id], [Name], [Spell], [Active]) VALUES(7, 'O''Neil', 'ON', 1)", sql)
        Assert.EndsWith("VALUES(7, 'O''Neil', 'ON', 0)", String.Format(New FormatBool, format, New Object() {7, "O'Neil", "ON", False}))
    End Sub

    <Fact>
    Public Sub UpdateLeavesKeyOutOfSetAndSpellsFromName()
        Dim table As DataTable = NewTable()
        ' Column 0 as key keeps Id out of SET and puts it, quoted, in WHERE; the Spell value x is
        ' ignored and Spell is computed from the Name value.
        Dim sql As String = String.Format(New FormatBool, Utility.GetUpdateFormatStr(table, 0), New Object() {7, "O'Neil", "x", True})
        Assert.Equal("UPDATE DBO.T SET [Name]='O''Neil', Spell=DBO.FUN_GETSPELL('O''Neil'), [Active]=1 WHERE Id= '7'", sql)
        ' With Spell moved before Name, SET follows column order, yet Spell still takes the Name
        ' value, now the third argument.
        table.Columns("Spell").SetOrdinal(1)
        sql = String.Format(New FormatBool, Utility.GetUpdateFormatStr(table, 0), New Object() {7, "x", "O'Neil", True})
        Assert.Equal("UPDATE DBO.T SET Spell=DBO.FUN_GETSPELL('O''Neil'), [Name]='O''Neil', [Active]=1 WHERE Id= '7'", sql)
    End Sub

    <Fact>
    Public Sub DatesAndGuidsAreQuotedLiterals()
        Dim table As New DataTable("T")
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("At", GetType(Date))
        table.Columns.Add("Key", GetType(Guid))
        Dim values As Object() = {7, New Date(2012, 8, 6, 13, 5, 0), New Guid("0f8fad5b-d9cb-469f-a165-70867728950e")}
        ' Dates come out as quoted ISO text with no offset, and Guids as quoted hyphenated text,
        ' in both INSERT and UPDATE.
        Assert.Equal("INSERT DBO.T ([Id], [At], [Key]) VALUES(7, '2012-08-06T13:05:00', '0f8fad5b-d9cb-469f-a165-70867728950e')",
                     String.Format(New FormatBool, Utility.GetInsertFormatStr(table), values))
        Assert.Equal("UPDATE DBO.T SET [At]='2012-08-06T13:05:00', [Key]='0f8fad5b-d9cb-469f-a165-70867728950e' WHERE Id= '7'",
                     String.Format(New FormatBool, Utility.GetUpdateFormatStr(table, 0), values))
    End Sub

    <Fact>
    Public Sub WriteFileCopiesOnlyEmbeddedResources()
        Dim fileName As String = Path.GetTempFileName()
        Try
            ' An embedded resource is copied into the file and gives True; a name with no embedded
            ' resource gives False.
            Assert.True(Utility.WriteFile("strings.resources", fileName))
            Assert.True(New FileInfo(fileName).Length > 0)
            Assert.False(Utility.WriteFile("missing.mdb", fileName))
        Finally
            ' The temp file is removed even when an assertion fails.
            File.Delete(fileName)
        End Try
    End Sub
End Class
