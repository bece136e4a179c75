' Sets the exitflag field on the shared frm2 form when the cancel button is clicked or this form
' closes, so both ways out raise the same flag.
Option Strict Off
Option Explicit On
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' frm2 is the module-level Form2 reference, so it must be assigned before this handler
        ' runs.
        frm2.exitflag = True
    End Sub

    Private Sub Form3_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        frm2.exitflag = True
    End Sub
End Class
