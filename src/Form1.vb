Option Strict Off
Option Explicit On
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Connects to Outlook and lists every mail folder of every store, subfolders included, by its path.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        onMAPI = CreateObject("Outlook.Application").GetNamespace("MAPI")
        For Each store As Outlook.MAPIFolder In onMAPI.Folders
            AddFolders(store.Folders)
        Next
    End Sub

    ''' <summary>
    ''' Walks depth first, adding each folder before its subfolders, so a parent always comes just
    ''' ahead of its own subtree in the box; a folder with no subfolders ends the recursion.
    ''' </summary>
    Private Sub AddFolders(ByVal folders As Outlook.Folders)
        For Each folder As Outlook.MAPIFolder In folders
            ComboBox1.Items.Add(folder)
            AddFolders(folder.Folders)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Without a choice, Form2 is never opened.
        If ComboBox1.SelectedItem Is Nothing Then
            MsgBox("メールフォルダを選択してください。", vbExclamation, "メール pickup")
            Exit Sub
        End If
        ' This must be set before Show, because Form2's Load runs during Show and reads the folder
        ' from this shared variable.
        Select_box = ComboBox1.SelectedItem
        frm2 = New Form2
        frm2.Show()
    End Sub
End Class
