''' <summary>
''' Installs material rows read from the OleDb source table GljMaterial into SQL Server's
''' DBO.GljMaterial, all within the caller's transaction. SetupMaterial sorts each source row with
''' IsExits. Rows with the same code, name and unit are dropped, absent codes are inserted through
''' InsertRow, and rows whose code collides with a different material are kept. For each kept row,
''' MaterialDlg asks the user to insert it under a fresh code (GetNextCode, then InsertNewCode),
''' skip it, or overwrite the existing entry (ReplaceCode), optionally for all remaining rows. Any
''' failed step makes SetupMaterial return False at once.
''' </summary>
Public Class Material
    Private Enum ExitsType
        NeedInsert
        NotNeedInsert
        NeedReplace
    End Enum

    ''' <summary>
    ''' Built from the table's columns and filled with a row's ItemArray in InsertRow, so its
    ''' placeholders follow the source column order.
    ''' </summary>
    Private _InsertFormat As String
    Private _Conn As OleDb.OleDbConnection
    Private _Tran As SqlClient.SqlTransaction
    ''' <summary>
    ''' Zero means the counter has not yet been seeded from the database; after seeding, GetNextCode
    ''' only increases it.
    ''' </summary>
    Private _NextNum As Integer = 0

    Private Sub New(ByVal t As DataTable)
        Me._InsertFormat = Utility.GetInsertFormatStr(t)
    End Sub

    Public Shared Function SetupMaterial(ByVal conn As OleDb.OleDbConnection, ByVal tr As SqlClient.SqlTransaction) As Boolean

        FormMain.SetText("安装材料数据...")

        Dim t As DataTable = SqlHelper.GetTable(conn, "SELECT * FROM GljMaterial")
        t.TableName = "GljMaterial"
        If Nothing Is t Then Return False

        Dim m As Material = New Material(t)
        m._Conn = conn
        m._Tran = tr
        ' Walking backwards lets each handled row be deleted, with AcceptChanges removing it at
        ' once, without shifting the indexes still to be visited.
        For index As Integer = t.Rows.Count - 1 To 0 Step -1
            Select Case m.IsExits(t.Rows.Item(index))
                Case ExitsType.NotNeedInsert
                    '已安装，删除
                    t.Rows.Item(index).Delete()
                    t.AcceptChanges()
                Case ExitsType.NeedInsert
                    If Not m.InsertRow(t.Rows.Item(index)) Then
                        Return False
                    Else
                        t.Rows.Item(index).Delete()
                        t.AcceptChanges()
                    End If
            End Select
            FormMain.StepIn(1)
        Next
        ' After the first pass only NeedReplace rows remain, so each one's code exists in the
        ' target table and the lookup's Rows.Item(0) is present.
        If t.Rows.Count > 0 Then    '还有可能需要替换的
            Dim d As MaterialDlg = New MaterialDlg()

            For index As Integer = t.Rows.Count - 1 To 0 Step -1
                Dim r As DataRow = _
                    SqlHelper.ExecuteDataset(tr, _
                                   CommandType.Text, _
                                   String.Format( _
                                        "SELECT * FROM DBO.GljMaterial WHERE GljCode='{0}'", _
                                        t.Rows.Item(index).Item("GljCode").ToString().Replace("'", "''")) _
                                        ).Tables(0).Rows.Item(0)

                Dim s As String = String.Format( _
                    "将要安装的材料代号'{0}'在当前定额库中已经存在", _
                    r.Item("GljCode"))
                s &= Environment.NewLine
                s &= Environment.NewLine
                s &= String.Format( _
                    "已安装材料名称:{0},单位:{1} ", _
                    r.Item("Name"), _
                    r.Item("Unit"))
                s &= Environment.NewLine
                s &= String.Format( _
                    "预安装材料名称:{0},单位:{1} ", _
                    t.Rows.Item(index).Item("Name"), _
                    t.Rows.Item(index).Item("Unit"))
                s &= Environment.NewLine
                s &= Environment.NewLine
                s &= "请选择要采用的处理方法:"

                d.Label1.Text = s
                Select Case d.ShowDialog()
                    Case DialogResult.OK    '重新生产代号
                        ' With the checkbox ticked, every row still in the table gets this choice,
                        ' because the rows above index were already removed, and the loop then
                        ' stops.
                        If d.CheckBox1.Checked Then
                            For j As Integer = 0 To t.Rows.Count - 1
                                If Not m.InsertNewCode(t.Rows.Item(j)) Then
                                    Return False
                                End If
                            Next
                            Exit For
                        Else
                            If Not m.InsertNewCode(t.Rows.Item(index)) Then
                                Return False
                            End If
                            t.Rows.Item(index).Delete()
                            t.AcceptChanges()
                        End If
                    Case DialogResult.Abort    '不安装
                        If d.CheckBox1.Checked Then
                            ' Clearing the table skips all remaining conflicting rows at once.
                            t.Rows.Clear()
                            t.AcceptChanges()
                            Exit For
                        Else
                            t.Rows.Item(index).Delete()
                            t.AcceptChanges()
                        End If
                    Case DialogResult.Retry   '替换已经安装的
                        If d.CheckBox1.Checked Then
                            For j As Integer = 0 To t.Rows.Count - 1
                                If Not m.ReplaceCode(t.Rows.Item(j)) Then
                                    Return False
                                End If
                            Next
                            Exit For
                        Else
                            If Not m.ReplaceCode(t.Rows.Item(index)) Then
                                Return False
                            End If
                            t.Rows.Item(index).Delete()
                            t.AcceptChanges()
                        End If
                End Select
                FormMain.StepIn(1)
            Next
        End If
        FormMain.StepIn(1)
        Return True
    End Function

    ''' <summary>
    ''' Classifies a source row by its GljCode in the target table; Name and Unit are compared with
    ''' Object.Equals, so any difference in value or type counts as a conflict.
    ''' </summary>
    Private Function IsExits(ByVal r As System.Data.DataRow) As ExitsType

        Dim t As DataTable = _
            SqlHelper.ExecuteDataset( _
                Me._Tran, _
                CommandType.Text, _
                String.Format( _
                    "SELECT * FROM DBO.GljMaterial WHERE GljCode='{0}'", _
                    r.Item("GljCode").ToString().Replace("'", "''"))) _
                    .Tables(0)

        If t.Rows.Count > 0 Then
            If t.Rows.Item(0).Item("Name").Equals(r.Item("Name")) AndAlso _
               t.Rows.Item(0).Item("Unit").Equals(r.Item("Unit")) Then
                Return ExitsType.NotNeedInsert
            Else
                '代号重复
                Return ExitsType.NeedReplace
            End If
        Else
            Return ExitsType.NeedInsert
        End If
    End Function

    ''' <summary>
    ''' Checks whether the row's TreeId names a node in GljMaterialSort; the value is inserted into
    ''' the SQL unquoted.
    ''' </summary>
    Private Function IsExitsTreeId(ByVal r As System.Data.DataRow) As Boolean

        ' return true if any row exits, false if none
        Return Convert.ToInt32( _
            SqlHelper.ExecuteScalar( _
                Me._Tran, _
                CommandType.Text, _
                String.Format( _
                    "SELECT COUNT(*) FROM DBO.GljMaterialSort WHERE TreeId={0}", _
                    r.Item("TreeId")))) > 0
    End Function

    Private Function InsertRow(ByVal r As DataRow) As Boolean
        ' An unknown tree node is replaced by -1 before insert; this also changes the caller's
        ' DataRow.
        If Not IsExitsTreeId(r) Then
            r.Item("TreeId") = -1
        End If
        ' Succeeds only if the insert affects at least one row; FormatBool is the format provider
        ' used when rendering the values.
        Return SqlHelper.ExecuteNonQuery(Me._Tran, CommandType.Text, String.Format(New FormatBool(), _
                Me._InsertFormat, r.ItemArray)) > 0
    End Function

    Private Function GetNextCode() As String
        ' Seeds the counter from the largest code minus its first character, e.g. "C20517" gives
        ' 20517; if that fails to parse, numbering starts at 20000.
        If _NextNum = 0 Then
            Dim s As String = SqlHelper.ExecuteScalar(_Tran, _
                                CommandType.Text, _
                                "select max(Gljcode) from dbo.gljmaterial").ToString()
            Try
                _NextNum = Integer.Parse(s.Substring(1))
            Catch ex As Exception
                _NextNum = 20000
            End Try
        End If
        ' Probes upward for an unused "C" code. The counter is not advanced on return, so the same
        ' code comes back until it has been inserted.
        While True
            Dim s As String = "C" + _NextNum.ToString()
            If Convert.ToInt32( _
                  SqlHelper.ExecuteScalar(_Tran, _
                        CommandType.Text, _
                        "select count(*) from dbo.gljmaterial where gljcode = '" + s + "'")) <= 0 Then
                Return s
            Else
                _NextNum = _NextNum + 1
            End If
        End While
    End Function

    ''' <summary>
    ''' Overwrites only Name, Spell and Unit of the entry with this code; zero affected rows is
    ''' reported as failure.
    ''' </summary>
    Private Function ReplaceCode(ByVal r As DataRow) As Boolean
        Dim sql As String = String.Format("UPDATE DBO.GLJMATERIAL SET NAME='{0}', SPELL='{1}', UNIT='{2}' WHERE GLJCODE='{3}'", _
            r.Item("Name").ToString().Replace("'", "''"), _
            r.Item("Spell").ToString().Replace("'", "''"), _
            r.Item("Unit").ToString().Replace("'", "''"), _
            r.Item("GljCode").ToString().Replace("'", "''"))
        If SqlHelper.ExecuteNonQuery(Me._Tran, CommandType.Text, sql) <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function InsertNewCode(ByVal r As DataRow) As Boolean
        Dim s As String = GetNextCode()
        ' Foundation.ReplaceMaterial is given the old and new codes before any insert; if it
        ' fails, nothing is inserted.
        If Foundation.ReplaceMaterial(r.Item("GljCode").ToString(), s) Then
            ' Inserting under the new code marks it as used, so the next GetNextCode moves past
            ' it.
            r.Item("GljCode") = s
            If Not Me.InsertRow(r) Then
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function

End Class
