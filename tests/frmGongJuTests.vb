''' <summary>
''' StandIn is an xUnit class fixture, so it is built once for frmGongJuTests and starts the
''' in-process server on port 1433 with the sample script loaded. Each test gets a fresh
''' frmGongJuTests and frmGongJu, reloads the sample through clsCN's shared connection, and drives
''' the form by control name, clicking buttons and reading lbMsg and the DG grid. Dispose disposes
''' every open form, including windows the form opened, so none carries into the next test.
''' </summary>
Public Class StandIn
    Public Shared Sample As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "示例库.sql")

    Public Sub New()
        SqlServer.Start(Sample, 1433)
    End Sub
End Class

'每个用例都从示例数据开始，通过程序自己的窗体 frmGongJu 操作
Public Class frmGongJuTests
    Implements IClassFixture(Of StandIn), IDisposable
    Dim f As New frmGongJu

    Public Sub New(ByVal server As StandIn)
        clsCN.ExecSQLFile(StandIn.Sample)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The copy is needed because disposing a form removes it from Application.OpenForms while
        ' the loop walks it.
        For Each frm As Form In New ArrayList(Application.OpenForms)
            frm.Dispose()
        Next
        f.Dispose()
    End Sub

    Function Msg() As String
        Return f.Controls("lbMsg").Text
    End Function

    Sub Click(ByVal name As String)
        CType(f.Controls(name), Button).PerformClick()
    End Sub

    Function Grid() As DataGrid
        Return f.Controls("DG")
    End Function

    Function Rows() As String()
        Dim list As New ArrayList
        ' Each row becomes its values joined by "|" and the list is sorted, so assertions don't
        ' depend on the query's row order.
        For Each r As DataRow In CType(Grid.DataSource, DataSet).Tables(0).Rows
            list.Add(String.Join("|", r.ItemArray))
        Next
        list.Sort()
        Return list.ToArray(GetType(String))
    End Function

    <Fact> Sub OpeningListsTheWrongTypes()
        f.Show()
        Assert.Equal("检测完毕。", Msg)
        Assert.Equal({"采购入库|12|15", "销售出库|30|25"}, Rows)
        Assert.Contains("共 2 行", Grid.CaptionText)
        ' Index 1 is zero-based, so the caption reports it as row 2.
        Grid.CurrentRowIndex = 1
        Assert.Contains("当前位于 2 行", Grid.CaptionText)
    End Sub

    <Fact> Sub RepairThenRefreshLeavesNone()
        f.Show()
        Click("btQueDing")
        Assert.Equal("修复完成。", Msg)
        Click("btSHuaXin")
        Assert.Empty(Rows)
        Click("btQueDing")
        Assert.Equal("没有记录错误的最大单据号，不需要修复。", Msg)
    End Sub

    <Fact> Sub HelpOpensTheHelpWindow()
        f.Show()
        Click("btHelp")
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is frmXinXi)
    End Sub

    <Fact> Sub CloseClosesTheForm()
        f.Show()
        Click("btQuXiao")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact> Sub FailedCheckShowsTheServerMessageAndDisablesTheButtons()
        ' Dropping DanJu on the shared connection makes the form's check fail as soon as it is
        ' shown.
        Call New SqlClient.SqlCommand("drop table DanJu", clsCN.ConnSQL()).ExecuteNonQuery()
        f.Show()
        Assert.Contains("no such table: DanJu", Msg)
        Assert.Equal(Color.Red, f.Controls("lbMsg").ForeColor)
        Assert.False(f.Controls("btQueDing").Enabled)
        Assert.False(f.Controls("btSHuaXin").Enabled)
    End Sub

    <Fact> Sub ServerLostBeforeTheListShowsTheErrorAndDisablesTheButtons()
        Dim cn = clsCN.ConnSQL(), erp = cn.ConnectionString
        ' On lbMsg's first text change, the shared connection is closed and pointed at port 1 with
        ' a one-second timeout, so the form's later database step fails, as the test expects.
        AddHandler f.Controls("lbMsg").TextChanged, Sub()
                                                        cn.Close()
                                                        cn.ConnectionString = "Data Source=127.0.0.1,1;Connect Timeout=1"
                                                    End Sub
        Try
            f.Show()
            Assert.Equal(Color.Red, f.Controls("lbMsg").ForeColor)
            Assert.False(f.Controls("btQueDing").Enabled)
            Assert.False(f.Controls("btSHuaXin").Enabled)
        Finally
            ' Puts the ERP string back on the shared connection so later tests can reopen it.
            cn.ConnectionString = erp
        End Try
    End Sub

    <Fact> Sub FormatSetsWidthsAndRightAlignsIntegers()
        f.Show()
        Dim cols = Grid.TableStyles("tablename").GridColumnStyles
        Assert.Equal({120, 100, 100}, {cols(0).Width, cols(1).Width, cols(2).Width})
        Assert.Equal({HorizontalAlignment.Left, HorizontalAlignment.Right, HorizontalAlignment.Right}, {cols(0).Alignment, cols(1).Alignment, cols(2).Alignment})
    End Sub
End Class
