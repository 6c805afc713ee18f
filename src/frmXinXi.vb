''' <summary>
''' Help window form built from its designer controls; btGuanBi simply closes it.
''' </summary>
Public Class frmXinXi

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    Private Sub btGuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGuanBi.Click
        Me.Close()
    End Sub
End Class
