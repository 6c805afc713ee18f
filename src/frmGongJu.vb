''' <summary>
''' A maintenance form that runs the SQL script bin\校验脚本.sql and loads tempdb..TST into a grid. The
''' user can then run bin\订正脚本.sql against the listed rows. JianCe runs the script, then calls
''' DBBrow, which replaces DS and binds it to DG under the name "tablename". Load styles the grid
''' only when that check succeeds, and otherwise disables the confirm and refresh buttons. DS is the
''' shared state: SHowDGCaption counts its rows and btQueDing uses that count to decide whether to
''' run the second script.
''' </summary>
Public Class frmGongJu
    Public Event DGSelectChanged()
    Dim MDBName As String
    ''' <summary>
    ''' Replaced on each successful DBBrow call, so Tables(0) always holds the most recent check
    ''' result.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the query most recently passed to DBBrow.
    ''' </summary>
    Dim SQLinfo As String
    Dim isCell As Boolean = False

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    Private Sub lbMsg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbMsg.DoubleClick
        ' Shows the whole status text in a message box.
        MsgBox(lbMsg.Text, MsgBoxStyle.Information, "提示")
    End Sub

    Private Sub frmGongJu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling must wait for a successful check, because SetDataGridFormat reads
        ' DS.Tables("tablename") outside its Try, and that table exists only after DBBrow has
        ' loaded it.
        If JianCe() = True Then
            SetDataGridFormat(Me.DG, Me.DS, "tablename", "120,100,100", ",,,,,,")
        Else
            btQueDing.Enabled = False
            btSHuaXin.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns False in three cases: the script file is missing, the script fails, or the query
    ''' fails. Each case leaves its reason in lbMsg.
    ''' </summary>
    Private Function JianCe() As Boolean
        Dim strSQLFile As String

        clsCN.ConnSQL()
        strSQLFile = GetSysPath() + "bin\校验脚本.sql"

        ' Dir returns an empty string when no file matches the path.
        If Dir(strSQLFile) = "" Then
            lbMsg.ForeColor = ErrColor
            lbMsg.Text = "文件[" + strSQLFile + "]未找到。"
            Return False
        Else
            If clsCN.ExecSQLFile(strSQLFile) = True Then
                lbMsg.ForeColor = OKColor
                lbMsg.Text = "检测完毕。"
            Else
                lbMsg.ForeColor = ErrColor
                lbMsg.Text = clsCN.ErrMsg
                Return False
            End If
        End If

        ' The grid shows whatever tempdb..TST holds once the script has run.
        SQLinfo = "select * from tempdb..TST"
        If Me.DBBrow(SQLinfo) = False Then
            lbMsg.ForeColor = ErrColor
            lbMsg.Text = clsCN.ErrMsg
            Return False
        End If
        Return True
    End Function

    Public Sub SetDataGridFormat(ByVal objDG As DataGrid, ByVal DS As DataSet, ByVal tblName As String, ByVal ColWidth As String, ByVal ColFormat As String)
        'DG:       objDG,DataGrid
        'DS:       DS,数据集
        'tblName:  表名
        'ColWidth: 列宽度文本，用,分割，
        '          如 ColWidth="100,100,200,200,"
        'ColFormat:数据格式，用,分割，如 ",,,,yyyyMMdd,"
        Dim m_col As Integer
        Dim tbs = New DataGridTableStyle()
        ' Widths and formats are matched to columns by position. With "120,100,100", a fourth
        ' column makes strWidthValue(3) fail, and the Catch leaves that column at its default style.
        Dim column(DS.Tables(tblName).Columns.Count - 1) As DataGridTextBoxColumn
        Dim strWidthValue() As String = Split(ColWidth, ",")
        Dim strFormatValue() As String = Split(ColFormat, ",")
        tbs.MappingName = tblName
        tbs.BackColor = Color.WhiteSmoke
        objDG.TableStyles.Add(tbs)
        ' Each column's style is looked up by column name in tbs. Any exception while setting it
        ' up skips the rest of that column only.
        For m_col = 0 To DS.Tables(tblName).Columns.Count - 1
            Try
                column(m_col) = tbs.GridColumnStyles(DS.Tables(tblName).Columns(m_col).ColumnName)
                ' Val of an empty entry is 0, so "120,,100" gives the second column a width of 0.
                column(m_col).Width = Val(strWidthValue(m_col))
                ' The ",,,,,," passed from Load splits into seven empty entries, so no column gets
                ' a format.
                If strFormatValue(m_col) <> "" Then
                    column(m_col).Format = strFormatValue(m_col)
                End If
                ' The type name is matched as text. Types not listed here, such as Decimal, keep
                ' the default alignment and NullText.
                Select Case DS.Tables(tblName).Columns(m_col).DataType.ToString
                    Case "System.Int16", "System.Int32", "System.Int64" '整型存储方式
                        column(m_col).Alignment = HorizontalAlignment.Right
                        column(m_col).NullText = 0
                    Case "System.String"    '字符型存储方式
                        column(m_col).Alignment = HorizontalAlignment.Left
                        column(m_col).NullText = ""
                    Case "System.DateTime" '日期型存储方式
                        column(m_col).Alignment = HorizontalAlignment.Center
                        column(m_col).NullText = System.DateTime.Now
                End Select
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub DG_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.CurrentCellChanged

        ' Calling with an empty prefix replaces the title that DBBrow put on the caption.
        SHowDGCaption("")

    End Sub

    Private Sub SHowDGCaption(ByVal FuJiaText As String)
        Try
            ' CurrentRowIndex is zero-based. For example, index 2 in a table of 10 rows reads
            ' "当前位于 3 行，共 10 行".
            Me.DG.CaptionText = FuJiaText & "   当前位于 " & Me.DG.CurrentRowIndex + 1 & " 行，共 " & Me.DS.Tables(0).Rows.Count & " 行"
        Catch ex As Exception

        End Try
    End Sub

    Private Function DBBrow(ByVal SQLString As String) As Boolean
        Dim da As SqlClient.SqlDataAdapter


        clsCN.ConnSQL()
        ' Every load uses the table name "tablename", which is the name Load passes to
        ' SetDataGridFormat.
        da = clsCN.GetDA(SQLString, "tablename")

        ' When no adapter comes back, DS and the grid keep their earlier contents and False is returned.
        If da Is Nothing Then Return False

        DS = clsCN.GetDSWithDA(da, "tablename")
        clsCN.BindDataGrid(DG, DS, "tablename")
        SHowDGCaption("最大单据号校对列表")
        Return True
    End Function

    Private Sub btQuXiao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQuXiao.Click
        Me.Close()
    End Sub

    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        Dim f As New frmXinXi
        f.Show()
    End Sub

    Private Sub btQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQueDing.Click
        Dim strSQLFile As String

        ' Repair runs only when the check listed at least one row. The grid is not reloaded
        ' afterwards; btSHuaXin repeats the check.
        If DS.Tables(0).Rows.Count = 0 Then
            lbMsg.ForeColor = OKColor
            lbMsg.Text = "没有记录错误的最大单据号，不需要修复。"
            Exit Sub
        End If

        Dim cn As SqlClient.SqlConnection
        cn = clsCN.ConnSQL()
        strSQLFile = GetSysPath() + "bin\订正脚本.sql"

        If Dir(strSQLFile) = "" Then
            lbMsg.ForeColor = ErrColor
            lbMsg.Text = "文件[" + strSQLFile + "]文件未找到，修复失败。"
            Exit Sub
        Else
            If clsCN.ExecSQLFile(strSQLFile) = True Then
                lbMsg.ForeColor = OKColor
                lbMsg.Text = "修复完成。"
            Else
                lbMsg.ForeColor = ErrColor
                lbMsg.Text = clsCN.ErrMsg
            End If
        End If
        cn.Close()
    End Sub

    Private Sub btSHuaXin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSHuaXin.Click
        ' The return value is ignored, so a failure shows only in lbMsg. Unlike Load, this neither
        ' reapplies grid styling nor changes the state of the buttons.
        JianCe()
    End Sub
End Class
