' Utility copies an embedded resource stream byte by byte into a file, and builds SQL INSERT and
' UPDATE composite format strings from a DataTable's columns, using each column's ordinal as its
' placeholder index. The placeholders carry ":I" for Boolean, ":S" for String or Guid and the
' standard sortable "s" for DateTime, which are the specifiers FormatBool handles. FormatBool, as
' an IFormatProvider and ICustomFormatter, turns ":S" values into text with doubled single quotes
' and ":I" values into 1 or 0, so a row's values are filled in by String.Format with those
' strings.
Option Explicit On
Option Strict Off

Imports System.Data.SqlClient
''' <summary>
''' 共用类库
''' </summary>
''' <remarks></remarks>
Public Class Utility

#Region "写文件"
    ''' <summary>
    ''' 将保存在resources中key对应的文件写入到fileName中
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WriteFile(ByVal key As String, ByVal fileName As String) As Boolean
        Dim streamSource As IO.Stream = Nothing
        Dim streamDist As IO.FileStream = Nothing
        Try
            Dim readByte As Integer
            ' The fixed prefix is joined to key, so callers pass only the resource's own name.
            streamSource = Resource.GetStream("WaterCost.UpdateFoundation." + key)
            streamDist = IO.File.Create(fileName)
            readByte = streamSource.ReadByte()
            While Not readByte = -1
                streamDist.WriteByte(Convert.ToByte(readByte))
                readByte = streamSource.ReadByte()
            End While

            ' Closing the FileStream flushes its buffered bytes, so the length check below sees
            ' everything written.
            streamDist.Close()
            streamSource.Close()

            Dim f As New IO.FileInfo(fileName)
            ' An empty resource gives False even though the copy itself succeeded.
            Return (f.Exists AndAlso f.Length > 0)

        Catch ex As Exception
            ' Any exception, including one raised while opening either stream, closes whatever was
            ' opened and returns False; a partly written file may stay on disk.
            If streamDist IsNot Nothing Then streamDist.Close()
            If streamSource IsNot Nothing Then streamSource.Close()
            Return False
        End Try
    End Function

#End Region '写文件

#Region "生成数据库格式化指令"
    ''' <summary>
    ''' 取得数据表insert的格式化字符传
    ''' </summary>
    ''' <param name="table"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetInsertFormatStr(ByVal table As DataTable) As String
        Dim sColName As String = ""
        Dim sColFormat As String = ""

        ' For table T with columns Id (Int32), Name (String), Flag (Boolean) and Date (DateTime),
        ' this yields "INSERT DBO.T ([Id], [Name], [Flag], [Date]) VALUES({0}, '{1:S}', {2:I},
        ' '{3:s}')", so values must later be supplied in column order.
        For i As Integer = 0 To table.Columns.Count - 1
            If i = 0 Then
                sColName += "[" + table.Columns(i).ColumnName + "]"

                If table.Columns(i).DataType Is Type.GetType("System.Boolean") Then
                    sColFormat += "{" + i.ToString + ":I}"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.String") OrElse table.Columns(i).DataType Is Type.GetType("System.Guid") Then
                    sColFormat += "'{" + i.ToString + ":S}'"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.DateTime") Then
                    sColFormat += "'{" + i.ToString + ":s}'"
                Else
                    sColFormat += "{" + i.ToString + "}"
                End If
            Else
                sColName += ", [" + table.Columns(i).ColumnName + "]"

                If table.Columns(i).DataType Is Type.GetType("System.Boolean") Then
                    sColFormat += ", {" + i.ToString + ":I}"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.String") OrElse table.Columns(i).DataType Is Type.GetType("System.Guid") Then
                    sColFormat += ", '{" + i.ToString + ":S}'"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.DateTime") Then
                    sColFormat += ", '{" + i.ToString + ":s}'"
                Else
                    sColFormat += ", {" + i.ToString + "}"
                End If
            End If
        Next i
        ' Column names are bracketed but the table name is not.
        Return String.Format("INSERT DBO.{0} ({1}) VALUES({2})", table.TableName, sColName, sColFormat)
    End Function

    ''' <summary>
    ''' 取得数据表update的格式化字符传
    ''' </summary>
    ''' <param name="table">DataTable对象</param>
    ''' <param name="keyCol">主键对应的列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetUpdateFormatStr(ByVal table As DataTable, ByVal keyCol As Integer) As String
        Dim s As String = String.Format("UPDATE DBO.{0} SET ", table.TableName)
        ' b stays True until the first SET item is written, which decides whether a comma is
        ' needed.
        Dim b As Boolean = True
        For i As Integer = 0 To table.Columns.Count - 1
            If table.Columns(i).ColumnName = "Spell" Then
                ' Spell never gets its own value; it is computed from the Name column's
                ' placeholder, so any table with a Spell column must also have a Name column or
                ' Columns("Name") is Nothing and this line throws.
                s += If(b, "", ", ") + "Spell=DBO.FUN_GETSPELL('{" + table.Columns("Name").Ordinal.ToString + StringSpec(table.Columns("Name")) + "}')"
                b = False
            ElseIf i = keyCol Then
            ElseIf b Then
                If table.Columns(i).DataType Is Type.GetType("System.Boolean") Then
                    s += "[" + table.Columns(i).ColumnName + "]={" + i.ToString + ":I}"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.String") OrElse table.Columns(i).DataType Is Type.GetType("System.Guid") Then
                    s += "[" + table.Columns(i).ColumnName + "]='{" + i.ToString + ":S}'"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.DateTime") Then
                    s += "[" + table.Columns(i).ColumnName + "]='{" + i.ToString + ":s}'"
                Else
                    s += "[" + table.Columns(i).ColumnName + "]={" + i.ToString + "}"
                End If
                b = False
            Else
                If table.Columns(i).DataType Is Type.GetType("System.Boolean") Then
                    s += ", [" + table.Columns(i).ColumnName + "]={" + i.ToString + ":I}"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.String") OrElse table.Columns(i).DataType Is Type.GetType("System.Guid") Then
                    s += ", [" + table.Columns(i).ColumnName + "]='{" + i.ToString + ":S}'"
                ElseIf table.Columns(i).DataType Is Type.GetType("System.DateTime") Then
                    s += ", [" + table.Columns(i).ColumnName + "]='{" + i.ToString + ":s}'"
                Else
                    s += ", [" + table.Columns(i).ColumnName + "]={" + i.ToString + "}"
                End If

            End If
        Next
        ' The key value is always quoted, and gets ":S" only for String. For Id (Int32, key 0),
        ' Name (String), Spell this gives "UPDATE DBO.T SET [Name]='{1:S}',
        ' Spell=DBO.FUN_GETSPELL('{1:S}') WHERE Id= '{0}'".
        Return s + " WHERE " + table.Columns(keyCol).ColumnName + "= '{" + keyCol.ToString + StringSpec(table.Columns(keyCol)) + "}'"
    End Function

    ''' <summary>
    ''' Unlike the column loops, a Guid gets no ":S" here.
    ''' </summary>
    Private Shared Function StringSpec(ByVal col As DataColumn) As String
        If col.DataType Is GetType(String) Then
            Return ":S"
        End If
        Return ""
    End Function
#End Region
End Class
''' <summary>
''' 将布尔转换为1/0
''' </summary>
Public Class FormatBool
    Implements System.IFormatProvider, System.ICustomFormatter
    Public Function GetFormat(ByVal service As Type) As Object Implements IFormatProvider.GetFormat
        ' Types are matched by name rather than identity; returning Me makes String.Format call
        ' Format for each placeholder.
        If service.ToString() = GetType(ICustomFormatter).ToString() Then
            Return Me
        End If
        Return Nothing
    End Function
    Public Function Format(ByVal theformat As String, ByVal arg As Object, ByVal provider As IFormatProvider) As String Implements ICustomFormatter.Format
        ' A placeholder with no specifier, such as "{0}", takes the default formatting.
        If (theformat Is Nothing) Then
            Return String.Format("{0}", arg)
        End If

        If theformat.StartsWith("S") Then
            If arg Is Nothing Then
                Return ""
            End If
            ' Doubling single quotes lets the value sit inside the quotes the format strings put
            ' around it.
            Return arg.ToString().Replace("'", "''")
        End If
        ' Specifiers other than S and I, such as "s" for DateTime, go to the value's own
        ' IFormattable.ToString.
        If Not theformat.StartsWith("I") Then
            Dim formattableArg As IFormattable
            formattableArg = TryCast(arg, IFormattable)
            If formattableArg IsNot Nothing Then
                Return formattableArg.ToString(theformat, provider)
            End If
        ElseIf arg Is Nothing Then
            Return ""
        End If

        ' Values with ":I" reach here, as do values that are not IFormattable under another
        ' specifier, so CBool(True) gives "1".
        If CBool(arg) Then
            Return "1"
        End If
        Return "0"
    End Function
End Class
