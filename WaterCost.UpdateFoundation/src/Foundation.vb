Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' Copies one ration library from a source database, read through an OleDb connection, into a SQL
''' Server database that is written inside one SqlTransaction. All state is shared, so HaveSetup
''' must run first to store the connection and transaction before SetupFoundation or ReplaceMaterial
''' is called. The transaction is never committed or rolled back in this class.
''' </summary>
Public Class Foundation

    ''' <summary>
    ''' Ration sort written into the RationSort column of the rows inserted by the Setup steps, and
    ''' used by ReplaceMaterial to limit its updates; SetupFoundationRationSort sets it.
    ''' </summary>
    Private Shared _RationSort As Integer

    ''' <summary>
    ''' Ration sort taken from the first source FoundationRationSort row. SetupPerCalFormula selects
    ''' source rows by it; after SetupFoundationRationSort it holds the same number as _RationSort.
    ''' </summary>
    Private Shared _OldRationSort As Integer

    ''' <summary>
    ''' Source connection; GetTable and SetupPerCalFormula read every source table through it.
    ''' </summary>
    Private Shared _Conn As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Target transaction; every write and every lookup of existing target data runs through it, so
    ''' later steps see the rows that earlier steps inserted.
    ''' </summary>
    Private Shared _Tran As System.Data.SqlClient.SqlTransaction

    ''' <summary>
    ''' Set True when HaveSetup deleted an existing ration sort and False when none existed; it
    ''' stays unchanged when the user declines the deletion.
    ''' </summary>
    Private Shared _ReInstall As Boolean

    ''' <summary>
    ''' Stores the connection and transaction, then checks whether the target already holds the
    ''' source's ration sort. It returns True only when that sort exists and the user keeps it. It
    ''' returns False when the sort was absent or was just deleted, so the install can go ahead. An
    ''' empty source FoundationRationSort table makes Rows(0) throw, and that exception is not
    ''' caught here.
    ''' </summary>
    Public Shared Function HaveSetup(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal tr As System.Data.SqlClient.SqlTransaction) As Boolean
        _Conn = conn
        _Tran = tr

        Dim rationSort As Integer
        Dim sql As String
        HaveSetup = False

        sql = ""
        ' GetTable requires a ByRef string for the insert format, and this method does not use it.
        Dim table As DataTable = GetTable("FoundationRationSort", sql)
        rationSort = CInt(table.Rows(0)("RationSort"))
        Dim iCount As Integer
        ' The sort number is an Integer, so it is concatenated without quotes; source sort 12
        ' gives "...WHERE RationSort=12".
        iCount = Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT COUNT(*) FROM DBO.FoundationRationSort WHERE RationSort=" & rationSort.ToString))
        If iCount > 0 Then
            If Resource.ShowYesNo("SURE_DELETE_RATIONSORT", True) Then
                ' The delete statement is built from the resource template DELETE_RATION_SORT
                ' filled with the source sort number. It runs in the same transaction, so it is
                ' undone if that transaction is rolled back.
                SqlHelper.ExecuteNonQuery(tr, CommandType.Text, Resource.Items("DELETE_RATION_SORT", table.Rows(0)("RationSort")))
                _ReInstall = True
                ' False here means the sort is no longer installed, so the full install can run
                ' again.
                HaveSetup = False
            Else
                HaveSetup = True
            End If
        Else
            _ReInstall = False
        End If
    End Function

    ''' <summary>
    ''' Renames a material code inside the current ration sort in four tables: ration details, mix
    ''' details, machine details and fee-base formulas. It depends on _RationSort having been set by
    ''' SetupFoundationRationSort. On the first exception it returns False, and the updates already
    ''' run stay pending in the transaction.
    ''' </summary>
    Public Shared Function ReplaceMaterial(ByVal oldCode As String, ByVal newCode As String) As Boolean
        Try
            ' Single quotes are doubled because the codes are placed inside quoted SQL literals;
            ' for example A'1 becomes A''1, which still matches the stored value A'1.
            Dim newText As String = Replace(newCode, "'", "''")
            Dim oldText As String = Replace(oldCode, "'", "''")
            '定额明细
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format("UPDATE DBO.FoundationRationDetail SET DETAILCODE ='{0}' WHERE DETAILCODE ='{1}' AND RATIONSORT = {2}", newText, oldText, _RationSort))
            '配合比
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format("UPDATE DBO.GljAssortDetail SET DETAILCODE ='{0}' WHERE DETAILCODE ='{1}' AND RATIONSORT = {2}", newText, oldText, _RationSort))
            '机械
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format("UPDATE DBO.GljMachineDetail SET DETAILCODE ='{0}' WHERE DETAILCODE ='{1}' AND RATIONSORT = {2} ", newText, oldText, _RationSort))
            '取费基础
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format("UPDATE DBO.GljPerCalFormula SET GLJCODE ='{0}' WHERE GLJCODE ='{1}' AND RATIONSORT = {2} ", newText, oldText, _RationSort))

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the install steps in this order and stops at the first one that returns False. Exit
    ''' Function leaves the implicit return value at its default False, so stopping early reports
    ''' failure. SetupFoundationRationSort must run first because it sets the sort numbers that
    ''' every later step stamps or filters by.
    ''' </summary>
    Public Shared Function SetupFoundation() As Boolean
        Try
            If SetupFoundationRationSort() = False Then Exit Function
            If SetupRation() = False Then Exit Function
            If SetupFetchFee() = False Then Exit Function
            If SetupGljAssort() = False Then Exit Function
            If SetupGljConst() = False Then Exit Function
            If SetupMachine() = False Then Exit Function
            If SetupMachineNum() = False Then Exit Function
            If SetupManual() = False Then Exit Function
            If SetupGljMaterialCalTemplet() = False Then Exit Function
            If SetupMaterialUnit() = False Then Exit Function
            If SetupPerCalFormula() = False Then Exit Function
            If SetupSemi() = False Then Exit Function
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Inserts the source FoundationRationSort row unless the target already has a row with the
    ''' same RationSort. An existing row is left untouched and counts as success. Exceptions are
    ''' swallowed, and the function then returns its default False.
    ''' </summary>
    Private Shared Function SetupFoundationRationSort() As Boolean
        Try
            FormMain.SetText("开始安装定额数据...")
            Dim insertFormat As String
            Dim iCount As Integer
            ' insertFormat receives an insert template built from the source table's columns; the
            ' row's ItemArray fills it later.
            Dim table As DataTable = GetTable("FoundationRationSort", insertFormat)

            _OldRationSort = Convert.ToInt32(table.Rows(0)("RationSort"))
            _RationSort = _OldRationSort


            iCount = SqlHelper.ExecuteDataset(_Tran, CommandType.Text, "SELECT  *   FROM DBO.FoundationRationSort where rationsort=" & _OldRationSort).Tables(0).Rows.Count

            '已经存在了
            If iCount >= 1 Then
                SetupFoundationRationSort = True
                Exit Function
            End If


            ' The new sort is placed after the highest existing SortIndex. MAX over an empty table
            ' returns NULL, which arrives as DBNull, so the first sort gets 0. Existing indexes 0
            ' to 4 give 5.
            Dim oSortIndex As Object = SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT max(SortIndex)+1 FROM DBO.FoundationRationSort")
            Dim sortIndex As Integer
            If oSortIndex Is Nothing OrElse oSortIndex Is DBNull.Value Then
                sortIndex = 0
            Else
                sortIndex = Convert.ToInt32(oSortIndex)
            End If
            table.Rows(0)("SortIndex") = sortIndex

            ' AcceptChanges only resets the row state; ItemArray still returns the updated
            ' SortIndex.
            table.AcceptChanges()

            ' ItemArray supplies the format arguments column by column in table order, formatted
            ' through a FormatBool provider. At least one affected row counts as success.
            If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, insertFormat, table.Rows(0).ItemArray)) > 0 Then
                _RationSort = _OldRationSort

                FormMain.StepIn(1)

                SetupFoundationRationSort = True
            Else
                SetupFoundationRationSort = False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Copies chapters and ration items. Chapters get new TreeId values after the target's maximum,
    ''' and each chapter's rations follow under the new id. Rations that match no chapter are
    ''' inserted with TreeId -1. The target's details for this sort are then deleted and replaced
    ''' with the source details.
    ''' </summary>
    Private Shared Function SetupRation() As Boolean
        Dim sql_ration_chapter As String
        Dim sql_ration As String
        Dim chapter As DataTable
        Dim ration As DataTable
        Dim rationDetail As DataTable

        Try
            FormMain.SetText("安装定额章节及定额子目数据...")
            chapter = GetTable("FoundationRationChapter", sql_ration_chapter)
            ration = GetTable("FoundationRation", sql_ration)
            rationDetail = GetTable("FoundationRationDetail", Nothing)

            Dim treeId As Integer
            Try
                ' Convert.ToInt32 throws on the DBNull that MAX returns for an empty table, and
                ' the catch then starts numbering at 1. With a target maximum of 7, the chapters
                ' become 8, 9, 10 and so on.
                treeId = Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT MAX(TreeId)+1 FROM DBO.FoundationRationChapter"))
            Catch ex As Exception
                treeId = 1
            End Try

            ''定额章节
            Dim row As DataRow

            Dim dvRation As DataView
            Dim i, j As Integer

            For i = 0 To chapter.Rows.Count - 1
                dvRation = New DataView(ration)
                ' The filter uses the chapter's source TreeId before the next line overwrites it,
                ' so it selects the rations that belonged to this chapter in the source.
                dvRation.RowFilter = "TreeId = " & chapter.Rows(i)("TreeId").ToString
                chapter.Rows(i)("TreeId") = treeId + i
                chapter.Rows(i)("RationSort") = _RationSort
                ' A failed chapter insert only shows a diagnostic message box and the loop
                ' continues, whereas a failed ration insert below ends the method with False.
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_ration_chapter, chapter.Rows(i).ItemArray)) <= 0 Then
                    MessageBox.Show(chapter.Rows.Count.ToString & "     " & chapter.Rows(i)("rationsort").ToString & "    " & String.Format(New FormatBool, sql_ration_chapter, chapter.Rows(i).ItemArray))
                End If
                FormMain.StepIn(1)

                ''定额子目
                For j = dvRation.Count - 1 To 0 Step -1
                    ' The enclosing loop runs backward because Delete removes the row from the
                    ' view, which would shift the remaining indexes in a forward loop.
                    row = dvRation(j).Row
                    row("TreeId") = treeId + i
                    row("RationSort") = _RationSort
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_ration, row.ItemArray)) <= 0 Then Exit Function
                    ' Deleting marks the ration as placed. AcceptChanges below then drops deleted
                    ' rows, so the next loop sees only rations whose TreeId matched no chapter.
                    row.Delete()

                    FormMain.StepIn(1)
                Next
            Next

            ration.AcceptChanges()

            For i = 0 To ration.Rows.Count - 1
                ' TreeId -1 marks a ration that has no chapter in the target.
                ration.Rows(i)("TreeId") = -1
                ration.Rows(i)("RationSort") = _RationSort
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_ration, ration.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)
            Next

            '删除原有定额
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "delete FoundationRationDetail where  RationSort =" + _RationSort.ToString)

            '定额明细
            For i = 0 To rationDetail.Rows.Count - 1
                ' Target details for this sort were deleted just before this loop, so it replaces
                ' them instead of adding duplicates. Values are bound positionally as @p0 to @p6
                ' in the order they are added, so no quoting is needed.
                Dim sql As String, param As ArrayList
                sql = "INSERT DBO.FoundationRationDetail(RationSort, RationCode, DetailCode, Unit, Amount, Team, GljType) "
                sql &= " Values(@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
                param = New ArrayList
                ' _RationSort is bound as @p0 in place of the source row's RationSort.
                param.Add(_RationSort)


                param.Add(rationDetail.Rows(i)("RationCode"))
                param.Add(rationDetail.Rows(i)("DetailCode"))
                param.Add(rationDetail.Rows(i)("Unit"))
                param.Add(rationDetail.Rows(i)("Amount"))
                param.Add(rationDetail.Rows(i)("Team"))
                param.Add(rationDetail.Rows(i)("GljType"))

                If ExecuteInsert(sql, param.ToArray) <= 0 Then Exit Function
                FormMain.StepIn(1)
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Installs fee templates for each source tblFeeSort row, using that row's own rationsort
    ''' rather than _RationSort. The steps are: upsert the tblFeeSort row, clear the target's fee
    ''' sorts for that rationsort, then insert the source fee sorts and their fee items. Any
    ''' exception shows a warning and returns False.
    ''' </summary>
    Private Shared Function SetupFetchFee() As Boolean
        Dim rationSort As Integer
        Dim insertTime As Integer
        Dim sql As String
        Dim table As DataTable

        FormMain.SetText("安装取费模板数据...")

        Try
            ''取费模板
            Dim j, m As Integer
            Dim k As Integer
            Dim dvFetchFee As DataView
            Dim tblFeeSort As DataTable

            tblFeeSort = GetTable("tblFeeSort", Nothing)

            For j = 0 To tblFeeSort.Rows.Count - 1
                rationSort = CInt(tblFeeSort.Rows(j)("rationsort"))
                insertTime = CInt(tblFeeSort.Rows(j)("InsertTime"))

                ' Counts target rows for this sort whose InsertTime is at least the source's, and
                ' installs when there are none or one. With a source time of 20 and a single
                ' target row at 15, the count is 0 and the template is installed. Target rows at
                ' 20 and 30 make the count 2, and the template is skipped.
                table = SqlHelper.ExecuteDataset(_Tran, CommandType.Text, " select * from tblFeeSort where rationsort=" & rationSort & " and InsertTime>=" & insertTime).Tables(0)
                If table.Rows.Count <= 1 Then

                    '插入tblfeesort
                    sql = "if exists( select * from dbo.tblFeeSort where rationsort={0}) update tblFeeSort set Name='{1}',Memo='{2}',InsertTime={3} where rationsort={0}  else  insert into tblFeeSort( RationSort, Name, Memo, InsertTime,ID) values({0},'{1}','{2}',{3},{4} )"
                    ' Updates the existing row or inserts a new one in a single batch; the insert
                    ' keeps the source ID.
                    sql = String.Format(sql, rationSort, Replace(tblFeeSort.Rows(j)("name").ToString, "'", "''"), Replace(tblFeeSort.Rows(j)("memo").ToString, "'", "''"), insertTime, tblFeeSort.Rows(j)("id"))

                    ' When the first batch reports zero affected rows, the same upsert is retried
                    ' without the ID column.
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, sql) = 0 Then
                        sql = "if exists( select * from dbo.tblFeeSort where rationsort={0}) update tblFeeSort set Name='{1}',Memo='{2}',InsertTime={3} where rationsort={0}  else  insert into tblFeeSort( RationSort, Name, Memo, InsertTime) values({0},'{1}','{2}',{3} )"
                        sql = String.Format(sql, rationSort, Replace(tblFeeSort.Rows(j)("name").ToString, "'", "''"), Replace(tblFeeSort.Rows(j)("memo").ToString, "'", "''"), insertTime)
                        SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, sql)
                    End If

                    ' Existing fee sorts for this rationsort are removed before the source copies
                    ' are inserted.
                    SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "delete  FetchFeeSort where RationSort=" & rationSort)

                    ''取费类别
                    Dim fetchFeeSort As DataTable
                    fetchFeeSort = GetTable("FetchFeeSort", Nothing, " where rationsort=" & rationSort)

                    ''取费子目
                    Dim fetchFee As DataTable
                    ' Fee items are selected through the source FeeSortID values for this sort, so
                    ' the view filter below can group them under each source sort.
                    fetchFee = GetTable("FetchFee", Nothing, " where FeeSortID in(  select FeeSortID from FetchFeeSort where   rationsort=" & rationSort & ")")

                    Dim fetchFeeSortID As Integer

                    For k = 0 To fetchFeeSort.Rows.Count - 1
                        dvFetchFee = New DataView(fetchFee)
                        dvFetchFee.RowFilter = "FeeSortID=" & fetchFeeSort.Rows(k)("FeeSortID").ToString

                        ' SCOPE_IDENTITY returns the identity created by this insert. It becomes
                        ' the FeeSortId of the child items; the source FeeSortID is used only for
                        ' grouping.
                        fetchFeeSortID = Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, String.Format("INSERT [dbo].[FetchFeeSort] ([RationSort], [FeeSort], [CalFormula]) VALUES ({0},'{1}','{2}') SELECT SCOPE_IDENTITY()", rationSort, Replace(fetchFeeSort.Rows(k)("FeeSort").ToString, "'", "''"), Replace(fetchFeeSort.Rows(k)("CalFormula").ToString, "'", "''"))))
                        FormMain.StepIn(1)

                        For m = 0 To dvFetchFee.Count - 1

                            sql = "INSERT DBO.FetchFee (FeeSortId, TreeCode, UserCode, Name, Unit, CalBase, Fee, IsShow)  Values(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)"

                            ' A failed item insert returns False directly, before any later items
                            ' are written.
                            If ExecuteInsert(sql, fetchFeeSortID, dvFetchFee(m).Row("TreeCode"), dvFetchFee(m).Row("UserCode"), dvFetchFee(m).Row("Name"), dvFetchFee(m).Row("Unit"), dvFetchFee(m).Row("CalBase"), dvFetchFee(m).Row("Fee"), dvFetchFee(m).Row("IsShow")) <= 0 Then Return False

                            FormMain.StepIn(1)
                        Next
                    Next
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("取费模板安装失败！", "定额安装", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Follows the same pattern as SetupRation for mix sorts, mixes and mix details. It then
    ''' changes ten GljAssort columns to varchar(50) and sets their NULL values to 0.
    ''' </summary>
    Private Shared Function SetupGljAssort() As Boolean
        Dim sql_goljAssort As String
        Dim sql_goljAssortDetail As String
        Dim sql_goljAssortSort As String
        Dim goljAssortSort As DataTable
        Dim goljAssort As DataTable
        Dim goljAssortDetail As DataTable

        Try
            FormMain.SetText("安装配合比数据...")
            goljAssortSort = GetTable("GljAssortSort", sql_goljAssortSort)
            goljAssort = GetTable("GljAssort", sql_goljAssort)
            goljAssortDetail = GetTable("GljAssortDetail", sql_goljAssortDetail)

            Dim treeId As Integer
            Try
                ' An empty GljAssortSort makes MAX return DBNull, Convert.ToInt32 throws, and
                ' numbering starts at 1.
                treeId = Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT MAX(TreeId)+1 FROM DBO.GljAssortSort"))
            Catch ex As Exception
                treeId = 1
            End Try

            Dim i As Integer
            Dim j As Integer

            Dim row As DataRow

            Dim dvGljAssort As DataView
            For i = 0 To goljAssortSort.Rows.Count - 1
                dvGljAssort = New DataView(goljAssort)
                dvGljAssort.RowFilter = "TreeId = " & goljAssortSort.Rows(i)("TreeId").ToString

                goljAssortSort.Rows(i)("RationSort") = _RationSort
                goljAssortSort.Rows(i)("TreeId") = treeId + i
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_goljAssortSort, goljAssortSort.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)

                For j = dvGljAssort.Count - 1 To 0 Step -1
                    row = dvGljAssort(j).Row
                    row("RationSort") = _RationSort
                    row("TreeId") = treeId + i
                    ' Only mixes that were inserted successfully are deleted from the table. A mix
                    ' whose insert failed stays in the table and is inserted again with TreeId -1
                    ' by the next loop.
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_goljAssort, row.ItemArray)) > 0 Then
                        row.Delete()
                    End If
                    FormMain.StepIn(1)
                Next
            Next

            With goljAssort
                .AcceptChanges()
                For i = 0 To .Rows.Count - 1
                    row = .Rows(i)
                    row("RationSort") = _RationSort
                    row("TreeId") = -1
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_goljAssort, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            End With

            ' Details have no TreeId to renumber; they only get the ration sort.
            With goljAssortDetail
                For i = 0 To .Rows.Count - 1
                    row = .Rows(i)
                    row("RationSort") = _RationSort
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_goljAssortDetail, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            End With
            ' The column changes and NULL fills apply to the whole GljAssort table, not just to
            ' rows of this sort, and their affected counts are not checked.
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  QiangDuDengJi   varchar(50) ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  ShuiNiQiangDu   varchar(50) ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  ShuiHueiBi   varchar(50)    ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  JiPei   varchar(50)         ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  MaxLiJing   varchar(50)     ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  PeiHeBi    varchar(50)      ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  ChiQi   varchar(50)         ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  ShuiJiaoBi   varchar(50)    ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  ShaLv   varchar(50)         ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "Alter table GljAssort alter column  Capability   varchar(50)    ")
            ' After the column change to varchar, the 0 is stored as text.
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, "  update GljAssort set QiangDuDengJi=0 where QiangDuDengJi is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set  ShuiNiQiangDu=0 where  ShuiNiQiangDu is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set  ShuiHueiBi=0 where  ShuiHueiBi is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set  JiPei=0 where  JiPei is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set MaxLiJing =0 where MaxLiJing  is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set PeiHeBi =0 where  PeiHeBi is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set ChiQi =0 where ChiQi  is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set ShuiJiaoBi =0 where ShuiJiaoBi   is null  ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set ShaLv =0 where  ShaLv is null   ")
            SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, " update GljAssort set  Capability=0 where  Capability is null   ")

            SetupGljAssort = True
        Catch ex As Exception
            SetupGljAssort = False
        End Try
    End Function

    ''' <summary>
    ''' Adds constants whose GljCode is not in the target yet and keeps existing codes unchanged.
    ''' Rows are not stamped with a ration sort, so constants are shared between sorts.
    ''' </summary>
    Private Shared Function SetupGljConst() As Boolean
        Dim goljConst As DataTable
        Dim Sql_goljConst As String
        Try
            FormMain.SetText("安装工料机常量数据...")

            goljConst = GetTable("GljConst", Sql_goljConst)


            Dim i As Integer
            For i = 0 To goljConst.Rows.Count - 1
                ' The check runs in the transaction, so it sees codes inserted earlier in this
                ' loop; a code repeated in the source is therefore inserted only once.
                If Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT COUNT(*) FROM DBO.GLJCONST WHERE GLJCODE = '" & Replace(goljConst.Rows(i)("GljCode").ToString, "'", "''") & "'")) = 0 Then
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, Sql_goljConst, goljConst.Rows(i).ItemArray)) <= 0 Then Exit Function
                End If
                FormMain.StepIn(1)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Follows the same pattern as SetupRation for machine sorts and machines: sorts are renumbered
    ''' from the target's maximum TreeId plus 1, unmatched machines get TreeId -1, and machine
    ''' details are stamped and inserted.
    ''' </summary>
    Private Shared Function SetupMachine() As Boolean
        Dim sql_gljMachine As String
        Dim sql_gljMachineDetail As String
        Dim sql_gljMachineSort As String
        Dim gljMachineSort As DataTable
        Dim gljMachine As DataTable
        Dim gljMachineDetail As DataTable

        Try
            FormMain.SetText("安装机械数据...")
            gljMachineSort = GetTable("GljMachineSort", sql_gljMachineSort)
            gljMachine = GetTable("GljMachine", sql_gljMachine)
            gljMachineDetail = GetTable("GljMachineDetail", sql_gljMachineDetail)

            Dim treeId As Integer
            Try
                treeId = Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT MAX(TreeId)+1 FROM DBO.GljMachineSort"))
            Catch ex As Exception
                treeId = 1
            End Try

            Dim i As Integer
            Dim j As Integer

            Dim row As DataRow
            Dim dvMachine As DataView

            For i = 0 To gljMachineSort.Rows.Count - 1
                dvMachine = New DataView(gljMachine)
                ' The filter reads the source TreeId before the sort is renumbered two lines
                ' below.
                dvMachine.RowFilter = "TreeId = " & gljMachineSort.Rows(i)("TreeId").ToString

                gljMachineSort.Rows(i)("RationSort") = _RationSort
                gljMachineSort.Rows(i)("TreeId") = treeId + i
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachineSort, gljMachineSort.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)

                For j = dvMachine.Count - 1 To 0 Step -1

                    row = dvMachine(j).Row
                    row("RationSort") = _RationSort
                    row("TreeId") = treeId + i
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachine, row.ItemArray)) <= 0 Then Exit Function
                    ' Marks the machine as placed so that AcceptChanges removes it before the
                    ' unmatched-machine pass.
                    row.Delete()
                    FormMain.StepIn(1)
                Next
            Next

            With gljMachine
                .AcceptChanges()
                For i = 0 To .Rows.Count - 1
                    row = .Rows(i)
                    row("RationSort") = _RationSort
                    row("TreeId") = -1
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachine, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            End With

            With gljMachineDetail
                For i = 0 To .Rows.Count - 1
                    row = .Rows(i)
                    row("RationSort") = _RationSort
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachineDetail, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Renumbers adjustment sorts from the target's maximum OneNumSortId plus 1, or from 1 when the
    ''' table is empty, and gives each sort's children the same new id. Children whose OneNumSortId
    ''' matches no source sort are not inserted.
    ''' </summary>
    Private Shared Function SetupMachineNum() As Boolean
        Dim sql_gljMachineOneNum As String
        Dim sql_gljMachineOneNumSort As String
        Dim gljMachineOneNumSort As DataTable
        Dim gljMachineOneNum As DataTable

        Try
            FormMain.SetText("安装机械调整数据...")
            gljMachineOneNumSort = GetTable("GljMachineOneNumSort", sql_gljMachineOneNumSort)
            gljMachineOneNum = GetTable("GljMachineOneNum", sql_gljMachineOneNum)

            Dim oneNumSortId As Integer
            Dim oOneNumId As Object = SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT MAX(OneNumSortId)+1 FROM DBO.GljMachineOneNumSort")
            If oOneNumId Is Nothing OrElse oOneNumId Is DBNull.Value Then
                oneNumSortId = 1
            Else
                oneNumSortId = Convert.ToInt32(oOneNumId)
            End If

            Dim i As Integer
            Dim j As Integer

            Dim row As DataRow

            Dim dvOneNum As DataView
            For i = 0 To gljMachineOneNumSort.Rows.Count - 1
                dvOneNum = New DataView(gljMachineOneNum)
                ' The filter uses the source OneNumSortId before the next line replaces it. With a
                ' target maximum of 4, the source sorts become 5, 6 and so on.
                dvOneNum.RowFilter = "OneNumSortId=" & gljMachineOneNumSort.Rows(i)("OneNumSortId").ToString

                gljMachineOneNumSort.Rows(i)("OneNumSortId") = oneNumSortId + i
                gljMachineOneNumSort.Rows(i)("RationSort") = _RationSort

                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachineOneNumSort, gljMachineOneNumSort.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)
                For j = dvOneNum.Count - 1 To 0 Step -1
                    row = dvOneNum(j).Row
                    row("RationSort") = _RationSort
                    row("OneNumSortId") = oneNumSortId + i
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMachineOneNum, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Stamps each source labour row with _RationSort and inserts it; the first failed insert
    ''' returns False.
    ''' </summary>
    Private Shared Function SetupManual() As Boolean
        Dim sql_gljManual As String
        Dim gljManual As DataTable

        Try
            FormMain.SetText("安装人工数据...")
            gljManual = GetTable("GljManual", sql_gljManual)

            Dim i As Integer
            For i = 0 To gljManual.Rows.Count - 1
                gljManual.Rows(i)("RationSort") = _RationSort
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljManual, gljManual.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Renumbers calculation template sorts from the target's maximum CalSortId plus 1, or from 1
    ''' when the table is empty, and gives each sort's templates the new id. Neither table is
    ''' stamped with a ration sort.
    ''' </summary>
    Private Shared Function SetupGljMaterialCalTemplet() As Boolean
        FormMain.SetText("安装人工材料计算模板数据...")
        Dim sql_gljMaterialCalTemplet As String
        Dim sql_gljMaterialCalTempletSort As String
        Dim gljMaterialCalTempletSort As DataTable
        Dim gljMaterialCalTemplet As DataTable

        Try
            gljMaterialCalTempletSort = GetTable("GljMaterialCalTempletSort", sql_gljMaterialCalTempletSort)
            gljMaterialCalTemplet = GetTable("GljMaterialCalTemplet", sql_gljMaterialCalTemplet)

            Dim calSortId As Integer
            Dim oCalSortId As Object = SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT MAX(CalSortId)+1 FROM DBO.GljMaterialCalTempletSort")
            If oCalSortId Is Nothing OrElse oCalSortId Is DBNull.Value Then
                calSortId = 1
            Else
                calSortId = Convert.ToInt32(oCalSortId)
            End If


            Dim i As Integer
            Dim j As Integer

            Dim row As DataRow

            Dim dvCalTemplet As DataView
            For i = 0 To gljMaterialCalTempletSort.Rows.Count - 1
                dvCalTemplet = New DataView(gljMaterialCalTemplet)
                ' The filter uses the source CalSortId before the sort is renumbered below.
                dvCalTemplet.RowFilter = "CalSortId=" & gljMaterialCalTempletSort.Rows(i)("CalSortId").ToString

                gljMaterialCalTempletSort.Rows(i)("CalSortId") = calSortId + i
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMaterialCalTempletSort, gljMaterialCalTempletSort.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)

                For j = dvCalTemplet.Count - 1 To 0 Step -1

                    row = dvCalTemplet(j).Row
                    row("CalSortId") = calSortId + i
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMaterialCalTemplet, row.ItemArray)) <= 0 Then Exit Function
                    FormMain.StepIn(1)
                Next
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Adds unit conversions only for units that are not in the target yet, matching on the Unit
    ''' text; existing units keep their values.
    ''' </summary>
    Private Shared Function SetupMaterialUnit() As Boolean
        FormMain.SetText("更新单位转换...")
        Dim sql_gljMaterialUnit As String
        Dim gljMaterialUnit As DataTable

        Try
            gljMaterialUnit = GetTable("GljMaterialUnitNum", sql_gljMaterialUnit)

            Dim i As Integer
            For i = 0 To gljMaterialUnit.Rows.Count - 1
                If Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT COUNT(*) FROM DBO.GljMaterialUnitNum WHERE Unit = '" & Replace(gljMaterialUnit.Rows(i)("Unit").ToString, "'", "''") & "'")) = 0 Then
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljMaterialUnit, gljMaterialUnit.Rows(i).ItemArray)) <= 0 Then Exit Function
                End If
                FormMain.StepIn(1)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies fee-base formulas from the source. Rows with RationSort 0 are shared between sorts,
    ''' and the other rows belong to the old sort; returns False on the first failed write.
    ''' </summary>
    Private Shared Function SetupPerCalFormula() As Boolean

        FormMain.SetText("更新取费基础...")
        Try

            Dim iCount As Integer
            Dim insertFormat As String
            Dim gljPerCalFormula As DataTable
            ' Reads the source directly and sets TableName so that GetInsertFormatStr builds a
            ' template for this table, as GetTable does.
            gljPerCalFormula = SqlHelper.GetTable(_Conn, "SELECT * FROM GljPerCalFormula WHERE RationSort=0 or RationSort=" & _OldRationSort.ToString)
            gljPerCalFormula.TableName = "GljPerCalFormula"
            insertFormat = Utility.GetInsertFormatStr(gljPerCalFormula)

            For iCount = 0 To gljPerCalFormula.Rows.Count - 1
                ' A DBNull RationSort makes Convert.ToInt32 throw, and the catch returns False.
                If Convert.ToInt32(gljPerCalFormula.Rows(iCount)("RationSort")) <> 0 Then
                    gljPerCalFormula.Rows(iCount)("RationSort") = _RationSort
                    If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, insertFormat, gljPerCalFormula.Rows(iCount).ItemArray)) <= 0 Then
                        Return False
                    End If
                Else
                    ' For shared rows, the code is inserted if the target lacks it; otherwise only
                    ' its CalType is updated, leaving the other columns as they are.
                    If Convert.ToInt32(SqlHelper.ExecuteScalar(_Tran, CommandType.Text, "SELECT COUNT(*) FROM DBO.GljPerCalFormula WHERE RATIONSORT=0 AND GLJCODE = '" & Replace(gljPerCalFormula.Rows(iCount)("GljCode").ToString, "'", "''") & "'")) <= 0 Then
                        If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, insertFormat, gljPerCalFormula.Rows(iCount).ItemArray)) <= 0 Then
                            Return False
                        End If
                    Else
                        If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format("UPDATE DBO.GljPerCalFormula SET CALTYPE={0} WHERE RATIONSORT=0 AND GLJCODE='{1}'", gljPerCalFormula.Rows(iCount)("CalType"), Replace(gljPerCalFormula.Rows(iCount)("GljCode").ToString, "'", "''"))) <= 0 Then
                            Return False
                        End If
                    End If
                End If
                FormMain.StepIn(1)
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Stamps each source row of the other items with _RationSort and inserts it; the first failed
    ''' insert returns False.
    ''' </summary>
    Private Shared Function SetupSemi() As Boolean
        FormMain.SetText("安装其他项...")
        Dim sql_gljSemi As String
        Dim gljSemi As DataTable

        Try
            gljSemi = GetTable("GljSemi", sql_gljSemi)

            Dim i As Integer
            For i = 0 To gljSemi.Rows.Count - 1
                gljSemi.Rows(i)("RationSort") = _RationSort
                If SqlHelper.ExecuteNonQuery(_Tran, CommandType.Text, String.Format(New FormatBool, sql_gljSemi, gljSemi.Rows(i).ItemArray)) <= 0 Then Exit Function
                FormMain.StepIn(1)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Shared Function ExecuteInsert(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cmd As New SqlCommand(sql, _Tran.Connection, _Tran)
            For i As Integer = 0 To values.Length - 1
                ' A Nothing value is replaced by DBNull.Value so that it is sent as SQL NULL;
                ' DataRow fields that are already DBNull pass through unchanged.
                cmd.Parameters.AddWithValue("@p" & i.ToString, If(values(i), DBNull.Value))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Reads every row of a source table through _Conn and returns the insert template for it
    ''' through insertFormat. Callers that need no template pass Nothing. _Conn must already be set
    ''' by HaveSetup.
    ''' </summary>
    Public Shared Function GetTable(ByVal tableName As String, ByRef insertFormat As String, Optional ByVal e As String = "") As DataTable
        Dim table As DataTable
        ' e is appended verbatim, so " where rationsort=3" gives "SELECT * FROM FetchFeeSort
        ' where rationsort=3".
        table = SqlHelper.GetTable(_Conn, "SELECT * FROM " & tableName & " " & e)
        table.TableName = tableName
        ' GetInsertFormatStr is given the table after TableName is set, so the template names the
        ' correct table.
        insertFormat = Utility.GetInsertFormatStr(table)
        Return table
    End Function

End Class
