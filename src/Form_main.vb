Public Class Form_main

    Private Sub Form_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OBJ_TxT.TxtLaden()
        Me.Text = OBJ_TxT(0)
        ToolStripLabel1.Text = OBJ_TxT(1)
    End Sub

    Private Sub Form_main_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Adapter_suchen()
    End Sub

End Class
