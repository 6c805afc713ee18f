Partial Class frmGongJu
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents btQuXiao As System.Windows.Forms.Button
    Friend WithEvents btQueDing As System.Windows.Forms.Button
    Friend WithEvents DG As System.Windows.Forms.DataGrid
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents btSHuaXin As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGongJu))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbMsg = New System.Windows.Forms.Label
        Me.btQuXiao = New System.Windows.Forms.Button
        Me.btQueDing = New System.Windows.Forms.Button
        Me.DG = New System.Windows.Forms.DataGrid
        Me.btHelp = New System.Windows.Forms.Button
        Me.btSHuaXin = New System.Windows.Forms.Button
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(8, 280)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 8)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        '
        'lbMsg
        '
        Me.lbMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbMsg.Location = New System.Drawing.Point(8, 264)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(536, 16)
        Me.lbMsg.TabIndex = 30
        '
        'btQuXiao
        '
        Me.btQuXiao.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btQuXiao.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btQuXiao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQuXiao.Location = New System.Drawing.Point(288, 296)
        Me.btQuXiao.Name = "btQuXiao"
        Me.btQuXiao.Size = New System.Drawing.Size(80, 24)
        Me.btQuXiao.TabIndex = 33
        Me.btQuXiao.Text = "关 闭(&X)"
        '
        'btQueDing
        '
        Me.btQueDing.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btQueDing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQueDing.Location = New System.Drawing.Point(176, 296)
        Me.btQueDing.Name = "btQueDing"
        Me.btQueDing.Size = New System.Drawing.Size(80, 24)
        Me.btQueDing.TabIndex = 32
        Me.btQueDing.Text = "修 复(&E)"
        '
        'DG
        '
        Me.DG.DataMember = ""
        Me.DG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG.Location = New System.Drawing.Point(8, 8)
        Me.DG.Name = "DG"
        Me.DG.ReadOnly = True
        Me.DG.Size = New System.Drawing.Size(536, 256)
        Me.DG.TabIndex = 34
        '
        'btHelp
        '
        Me.btHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btHelp.Location = New System.Drawing.Point(8, 296)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(80, 24)
        Me.btHelp.TabIndex = 35
        Me.btHelp.Text = "帮 助(&H)"
        '
        'btSHuaXin
        '
        Me.btSHuaXin.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btSHuaXin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btSHuaXin.Location = New System.Drawing.Point(456, 296)
        Me.btSHuaXin.Name = "btSHuaXin"
        Me.btSHuaXin.Size = New System.Drawing.Size(80, 24)
        Me.btSHuaXin.TabIndex = 36
        Me.btSHuaXin.Text = "刷 新(&F)"
        '
        'frmGongJu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btQuXiao
        Me.ClientSize = New System.Drawing.Size(554, 328)
        Me.Controls.Add(Me.btSHuaXin)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.btQuXiao)
        Me.Controls.Add(Me.btQueDing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGongJu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "最大单据号校对工具"
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
