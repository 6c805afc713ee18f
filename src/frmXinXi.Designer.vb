Partial Class frmXinXi
    Inherits System.Windows.Forms.Form

    '窗体重写 dispose 以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbXinXi As System.Windows.Forms.Label
    Friend WithEvents btGuanBi As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbXinXi = New System.Windows.Forms.Label
        Me.btGuanBi = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbXinXi
        '
        Me.lbXinXi.Location = New System.Drawing.Point(12, 12)
        Me.lbXinXi.Name = "lbXinXi"
        Me.lbXinXi.Size = New System.Drawing.Size(376, 112)
        Me.lbXinXi.TabIndex = 0
        Me.lbXinXi.Text = "打开本工具或点击「刷新」时，执行 bin\校验脚本.sql，列出记录的最大单据号与单据中实际最大号不一致的单据类型。" & vbCrLf & vbCrLf & _
            "点击「修复」，执行 bin\订正脚本.sql，把这些单据类型的最大单据号订正为实际最大号。" & vbCrLf & vbCrLf & _
            "双击窗口下方的提示信息，可查看完整的提示。"
        '
        'btGuanBi
        '
        Me.btGuanBi.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btGuanBi.Location = New System.Drawing.Point(160, 132)
        Me.btGuanBi.Name = "btGuanBi"
        Me.btGuanBi.Size = New System.Drawing.Size(80, 24)
        Me.btGuanBi.TabIndex = 1
        Me.btGuanBi.Text = "关 闭(&X)"
        '
        'frmXinXi
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btGuanBi
        Me.ClientSize = New System.Drawing.Size(400, 166)
        Me.Controls.Add(Me.btGuanBi)
        Me.Controls.Add(Me.lbXinXi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXinXi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "帮助"
        Me.ResumeLayout(False)

    End Sub

End Class
