' Modal key-entry form that copies the text box into L_Key when Button1 is clicked and then
' closes.
Option Strict Off
Option Explicit On
Public Class FormLK
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stays empty if the form is closed any way other than Button1.
    ''' </summary>
    Public L_Key As String = ""
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.L_Key = TextBox1.Text
        Me.Close()
    End Sub
End Class
