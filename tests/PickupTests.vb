''' <summary>
''' Drives the forms through their controls against mail folders built on disk in a fresh temporary
''' folder per test, which the Outlook classes find through OUTLOOK_STORE. SetUp has to run before
''' any Form1 exists, since Form1 reads the folder tree as it loads; TearDown disposes the forms and
''' deletes the store. OpenFolder replays a user's choice so Form2 loads and reads the chosen
''' folder.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PickupTests
    Private store As String

    <SetUp> Public Sub MakeStore()
        store = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", store)
    End Sub

    <TearDown> Public Sub CloseForms()
        ' The list is copied first because disposing a form removes it from OpenForms, which would
        ' change the collection under the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Directory.Delete(store, True)
    End Sub

    Private Sub AddMail(ByVal folder As String, ByVal name As String, ByVal from As String, ByVal subject As String, ByVal received As String)
        Directory.CreateDirectory(Path.Combine(store, folder))
        ' A blank line ends the headers, so MailItem parses only From, Subject and Date and never
        ' reads the body.
        File.WriteAllText(Path.Combine(store, folder, name), "From: " & from & vbCrLf & "Subject: " & subject & vbCrLf & "Date: " & received & vbCrLf & vbCrLf & "body" & vbCrLf)
    End Sub

    Private Function OpenForm1() As Form1
        Dim frm As New Form1
        frm.Show()
        Return frm
    End Function

    ' Chooses the folder in Form1's select box and presses its button, as a user does.
    Private Function OpenFolder(ByVal folderPath As String) As Form2
        Dim frm As Form1 = OpenForm1()
        Dim box As ComboBox = frm.Controls("ComboBox1")
        box.SelectedIndex = box.FindStringExact(folderPath)
        CType(frm.Controls("Button1"), Button).PerformClick()
        ' Form2 reads its whole folder inside its Load, which runs during Show within the click,
        ' so the rows are complete here; Single throws unless exactly one Form2 is open.
        Return Application.OpenForms.OfType(Of Form2)().Single()
    End Function

    <Test> Public Sub TrialDateIsReadBackAsStored()
        Dim module1 As Type = GetType(FormLK).Assembly.GetType("メールpickup.Module1")
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        For Each value As String In New String() {"20261216", "87654321"}
            Dim stored As String = module1.GetMethod("Make_Enc_Date", flags).Invoke(Nothing, New Object() {value})
            Assert.That(stored, Does.Match("^[0-9]{4}[0-9A-F]{8}$"))
            Assert.That(module1.GetMethod("Dec_Date", flags).Invoke(Nothing, New Object() {stored}), [Is].EqualTo(value))
        Next
    End Sub

    <Test> Public Sub KeyDialogOkHandsTheTypedKeyOn()
        Using frm As New FormLK
            frm.Show()
            frm.Controls("TextBox1").Text = "abc-123"
            CType(frm.Controls("Button1"), Button).PerformClick()
            Assert.That(frm.L_Key, [Is].EqualTo("abc-123"))
        End Using
    End Sub

    <Test> Public Sub Form1ListsEveryMailFolderByItsPath()
        Directory.CreateDirectory(Path.Combine(store, "Personal", "Inbox", "Work"))
        Directory.CreateDirectory(Path.Combine(store, "Archive", "2025"))
        Dim box As ComboBox = OpenForm1().Controls("ComboBox1")
        ' Store directories themselves are not listed, and paths start at the store name after a
        ' double backslash, so Personal/Inbox/Work gives \\Personal\Inbox\Work, while Array.Sort
        ' puts Archive before Personal.
        Assert.That(box.Items.Cast(Of Object)().Select(AddressOf box.GetItemText), _
            [Is].EqualTo(New String() {"\\Archive\2025", "\\Personal\Inbox", "\\Personal\Inbox\Work"}))
    End Sub

    <Test> Public Sub Form1WithNoFolderChosenOpensNoForm2()
        Directory.CreateDirectory(Path.Combine(store, "Personal", "Inbox"))
        Dim frm As Form1 = OpenForm1()
        Dim message As String = Nothing
        ' The message box is modal: a timer reads and closes it.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot frm).ToList()
                                           message = f.Text
                                           f.Close()
                                       Next
                                   End Sub
            ' The timer starts before the click because the click does not return until the modal
            ' box is closed.
            timer.Start()
            CType(frm.Controls("Button1"), Button).PerformClick()
        End Using
        Assert.That(message, [Is].EqualTo("メール pickup"))
        Assert.That(Application.OpenForms.OfType(Of Form2)().Any(), [Is].False)
    End Sub

    <Test> Public Sub Form2ListsEachMailOfTheFolder()
        AddMail("Personal/Inbox", "1.eml", """Taro"" <taro@example.com>", "Meeting", "Mon, 14 Dec 2026 09:30:00 +0000")
        AddMail("Personal/Inbox", "2.eml", "hanako@example.com", "Report", "Tue, 15 Dec 2026 17:05:00 +0000")
        Dim frm2 As Form2 = OpenFolder("\\Personal\Inbox")
        Dim rows = CType(frm2.Controls("ListView1"), ListView).Items.Cast(Of ListViewItem)().Select( _
            Function(r) r.SubItems(0).Text & "|" & r.SubItems(1).Text & "|" & r.SubItems(2).Text)
        ' Date.Parse turns the +0000 headers into local time, so the expected text is built the
        ' same way: 09:30 at +0000 reads 18:30 where clocks run nine hours ahead of UTC.
        Dim time As Func(Of Integer, Integer, Integer, String) = _
            Function(d, h, m) New DateTimeOffset(2026, 12, d, h, m, 0, TimeSpan.Zero).LocalDateTime.ToString("yyyy/MM/dd HH:mm")
        ' The quoted name before the angle bracket gives Taro with its quotes stripped, while a
        ' bare address has no '<' and is kept whole.
        Assert.That(rows, [Is].EqualTo(New String() {time(14, 9, 30) & "|Taro|Meeting", time(15, 17, 5) & "|hanako@example.com|Report"}))
        Assert.That(frm2.Text, [Is].EqualTo("\\Personal\Inbox"))
        Assert.That(Application.OpenForms.OfType(Of Form3)().Any(), [Is].False)
    End Sub

    <Test> Public Sub CancelStopsTheReadBeforeTheLastMail()
        For i As Integer = 1 To 300
            ' Zero-padded names keep the sorted file order numeric; without padding 10.eml would
            ' sort before 2.eml and mail 1 would not come first.
            AddMail("Personal/Big", i.ToString("000") & ".eml", "sender" & i, "mail " & i, "Tue, 15 Dec 2026 10:00:00 +0000")
        Next
        Dim frm2 As Form2
        ' Presses Form3's Cancel as soon as the read lets the timer through.
        Using timer As New Timer With {.Interval = 1}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form3 In Application.OpenForms.OfType(Of Form3)()
                                           CType(f.Controls("ButtonCancel"), Button).PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            frm2 = OpenFolder("\\Personal\Big")
        End Using
        Dim list As ListView = frm2.Controls("ListView1")
        Assert.That(list.Items.Count, [Is].GreaterThan(0).And.LessThan(300))
        Assert.That(list.Items(0).SubItems(2).Text, [Is].EqualTo("mail 1"))
    End Sub
End Class
