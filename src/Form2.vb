Option Strict Off
Option Explicit On
Public Class Form2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set by Form3's Cancel, or when Form3 is closed; the read stops at the next mail.
    ''' </summary>
    Public exitflag As Boolean

    ''' <summary>
    ''' Reads the mails of the folder chosen in Form1 (Select_box) one by one, while Form3 shows the progress.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm3 As New Form3
        Dim mails As Outlook.Items = Select_box.Items

        Me.Text = Select_box.FolderPath
        exitflag = False
        frm3.ProgressBar1.Maximum = mails.Count
        frm3.Show()
        For i As Integer = 1 To mails.Count
            If exitflag Then Exit For
            Dim mail As Outlook.MailItem = mails(i)
            ListView1.Items.Add(New ListViewItem(New String() {mail.ReceivedTime.ToString("yyyy/MM/dd HH:mm"), mail.SenderName, mail.Subject}))
            frm3.ProgressBar1.Value = i
            ' Form3's buttons work between mails.
            Application.DoEvents()
        Next
        frm3.Close()
    End Sub
End Class
