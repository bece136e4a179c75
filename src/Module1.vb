' Runs a licence check before the main form starts. The check keeps one encoded value under a
' current-user registry subkey, holding either the first-run date or an unlocked marker, and then
' either lets startup continue, reports the days left, or ends the process. Make_Enc_Date and
' Dec_Date are the encode and decode pair for that value; they share a layout of four random
' digits followed by eight hex characters. Module-level form references let the forms reach one
' another.
Imports Microsoft.Win32

Friend Module Module1
    ' Win32APIの宣言：全体
    Public Declare Function FindWindow Lib "user32" Alias _
          "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal _
          lpWindowName As String) As Int32

    'MsgBoxのパラメータ
    '
    '　MsgBox(prompt,[buttons],[title],helpfile,[description])
    '　　prompt:メッセージボックスに表示するメッセージ文字列
    '　　buttons:表示するボタンの数、種類を指定する定数
    '　　title:メッセージのタイトルを表す文字列
    '　　helpfile:メッセージボックスに表示するヘルプの名前
    '　　description:helpfileの番号
    '　　buttonの種類（主なもの）
    '　　vbOKOnly:OKボタンのみを表示する
    '　　          戻り値：常にvbOK
    '　　vbOKCancel:OK・キャンセルボタンを表示する
    '　　          戻り値：押されたボタンを表すvbOK,vbCancel
    '　　vbYesNo:はい、いいえのボタンを表示する
    '　　          戻り値：押されたボタンを表すvbYes,vbNo
    '　戻り値
    '　　ユーザーが押したボタンを表す数値

    Public onMAPI As Outlook.NameSpace '送受信ウィンドウリスト
    Public Select_box As Outlook.MAPIFolder 'セレクトボックスメールフォルダー

    ''' <summary>
    ''' Shared form instances; Form3's handlers reach Form2 only through frm2.
    ''' </summary>
    Public frm1 As Form1
    Public frm2 As Form2

    ''' <summary>
    ''' The licence check runs first and can end the process with End, so Form1 is created only when
    ''' the check returns.
    ''' </summary>
    Sub Main()
        'ライセンスキー
        Call ShareWareCheck()


        frm1 = New Form1
        Application.Run(frm1)

        ' Reached once Form1's message loop ends; releases the shared Outlook references.
        Select_box = Nothing
        onMAPI = Nothing
    End Sub

    Private Sub ShareWareCheck()
        Dim strValue As String

        Dim strDt As String
        Dim strBaseDate As Date
        Dim strNowDate As Date

        Dim winHandle As Integer
        Dim winClass As String
        Dim winExeName As String
        Dim myform As FormLK
        Dim myReg As RegistryKey

        Dim myFileReg As RegistryKey
        Const SubKey1 As String = "software\jalnono\mail01_13"

        '最初にフォーム「キー入力」を探す
        winClass = Nothing
        ' FindWindow with a null class matches any top-level window with this title; a non-zero
        ' handle means another instance is already waiting for key entry, and End stops this one
        ' at once.
        winExeName = "キー入力" ' フォーム名称
        ' Win32API FindWindowの実行 フォーム発見で数値変化
        winHandle = FindWindow(winClass, winExeName)

        ' キー入力を行う中 → 二重起動を防止する
        If winHandle <> 0 Then
            End ' アプリ強制終了
        End If

        'レジストリを読み取り用に開く
        myReg = Registry.CurrentUser
        ' OpenSubKey returns Nothing when the subkey is absent; the GetValue call then throws, so
        ' control goes to the Catch block with strValue never assigned, which is the first-run
        ' case.
        myReg = myReg.OpenSubKey(SubKey1)

        Try
            strValue = myReg.GetValue("data") 'レジストリの値を取得

            myReg.Close()

            '復号化する
            strDt = Dec_Date(strValue)

            ' The unlocked marker written after a correct key skips every later check.
            If strDt = "87654321" Then
                Exit Sub 'シェアウェア処理をパスする
            End If

            'ライセンスキー入力
            myform = New FormLK
            myform.ShowDialog()

            ' A correct key overwrites the stored date with the encoded unlocked marker, so later
            ' starts exit at the marker test.
            If myform.L_Key = "w:e\f@a+" Then
                '正しいキーを入力したらロック解除
                myReg = Registry.CurrentUser
                myReg = myReg.CreateSubKey(SubKey1)
                myReg.SetValue("data", Make_Enc_Date("87654321"))
                myReg.Close()
            Else

                ' The trial window is 31 days before now; for a date stored 10 days ago, DateDiff
                ' from this base gives 21, which is shown as the days left.
                strBaseDate = DateAdd(DateInterval.DayOfYear, -31, Now)
                ' The decoded text is read as yyyyMMdd, the date stored on first run. Text that is
                ' not a valid date makes DateValue throw, and the Catch block then sees a
                ' non-empty strValue and reports expiry.
                strNowDate = DateValue(Mid(strDt, 1, 4) & "/" & Mid(strDt, 5, 2) & "/" & Mid(strDt, 7, 2))

                '基になる日付が今日を超えているかどうか
                If DateDiff(DateInterval.DayOfYear, strBaseDate, strNowDate) > 0 And _
                    DateDiff(DateInterval.DayOfYear, strBaseDate, strNowDate) <= 31 Then
                    MsgBox("有効期限はあと " & DateDiff(DateInterval.DayOfYear, strBaseDate, strNowDate) & " 日です。", , "メール pickup")
                Else
                    ' A stored date 31 or more days old gives a difference of 0 or less, so the
                    ' process ends.
                    MsgBox("有効期限切れです。" & vbCrLf & "ライセンスキーを取得してください。", 48, "メール pickup")
                    End
                End If
            End If
            Exit Sub

        Catch ex As Exception

            '今日の日付の登録がないとき　or  レジストリのデータが読み込めなかった場合
            ' Vista等の制限が在る環境では、上記の項目紹介したディレクトリにアクセスできないことが在る

            Dim strNowDate2 As String

            '今日の日付の登録がないとき
            If strValue = "" Then
                '今日の日付を登録
                strNowDate2 = Format(Now, "yyyyMMdd")

                ' First run: store today's date encoded, so the trial is counted from this start.
                myFileReg = Registry.CurrentUser
                myFileReg = myFileReg.CreateSubKey(SubKey1)
                myFileReg.SetValue("data", Make_Enc_Date(strNowDate2))
                myFileReg.Close()

                ' キー入力フォームを表示

                myform = New FormLK
                myform.ShowDialog()

                If myform.L_Key = "w:e\f@a+" Then

                    '正しいキーを入力したらロック解除
                    myFileReg = Registry.CurrentUser
                    myFileReg = myFileReg.CreateSubKey(SubKey1)
                    myFileReg.SetValue("data", Make_Enc_Date("87654321"))
                    myFileReg.Close()

                Else
                    ' The date was just registered, so the full period is reported as a fixed
                    ' message.
                    MsgBox("有効期限はあと 30 日です。", , "メール pickup")
                End If
            Else
                ' A value was read but decoding or date parsing failed, so the process ends.
                MsgBox("有効期限切れです。" & vbCrLf & "ライセンスキーを取得してください。", 48, "メール pickup")
                End
            End If
            Exit Sub
        End Try

    End Sub


    'キーの生成
    Private Function Make_Enc_Date(ByVal Str As String) As String

        ' Each digit value 0 to 9 selects one of these ten tables; Dec_Date must keep identical
        ' tables, or decoding breaks.
        Dim key1() As Byte = {0, 0, 0, 0}
        Dim key2() As Byte = {0, 0, 0, 0}
        Dim key3() As Byte = {0, 0, 0, 0}
        Dim key4() As Byte = {0, 0, 0, 0}
        Dim key5() As Byte = {0, 0, 0, 0}
        Dim key6() As Byte = {0, 0, 0, 0}
        Dim key7() As Byte = {0, 0, 0, 0}
        Dim key8() As Byte = {0, 0, 0, 0}
        Dim key9() As Byte = {0, 0, 0, 0}
        Dim key10() As Byte = {0, 0, 0, 0}
        Dim s(4) As Byte
        Dim sw As Integer
        Dim ss As String
        Dim str10 As String
        Dim str2(4) As Byte
        Dim s10 As Double
        Dim sr$

        '暗号化したベースとする日付
        For j As Integer = 0 To 3
            ' Hex pairs are stored in reverse order, e.g. "12345678" gives s(3)=&h12, s(2)=&h34,
            ' s(1)=&h56, s(0)=&h78.
            s(3 - j) = Val("&h" & Mid(Str, 2 * j + 1, 2))
        Next

        '4桁のランダムな数字の生成
        Randomize()
        ' Int(10000 * Rnd()) is 0 to 9999; padding and taking the right 4 characters always yields
        ' four digits, e.g. 42 becomes "0042".
        sr = Microsoft.VisualBasic.Right("0000" & Int(10000 * Rnd()).ToString, 4)
        str10 = sr

        '生成した4桁の乱数のうち
        '2ケタ目と4ケタ目の和の1の位
        s10 = Val(Mid(str10, 2, 1)) + Val(Mid(str10, 4, 1))
        ' The sum is 0 to 18, and its last digit picks the table: "0375" gives 3 + 5 = 8, so sw is
        ' 8, and a sum of 18 also gives 8.
        sw = Right(s10.ToString, 1)


        For j As Integer = 0 To 3
            Select Case sw
                    '条件に応じてXOR色分けして暗号化
                Case 1
                    str2(j) = s(j) Xor key1(j)
                Case 2
                    str2(j) = s(j) Xor key2(j)
                Case 3
                    str2(j) = s(j) Xor key3(j)
                Case 4
                    str2(j) = s(j) Xor key4(j)
                Case 5
                    str2(j) = s(j) Xor key5(j)
                Case 6
                    str2(j) = s(j) Xor key6(j)
                Case 7
                    str2(j) = s(j) Xor key7(j)
                Case 8
                    str2(j) = s(j) Xor key8(j)
                Case 9
                    str2(j) = s(j) Xor key9(j)
                Case 0
                    str2(j) = s(j) Xor key10(j)
            End Select
        Next j

        '暗号化した8文字+ランダムな4文字を返す
        For j As Integer = 0 To 3
            ss &= Microsoft.VisualBasic.Right("00" & Hex(str2(j)), 2)
        Next

        ' Always 12 characters: the four random digits, then the four bytes as two-digit hex.
        Make_Enc_Date = sr & ss

    End Function

    '暗号化された日付を参照する
    Private Function Dec_Date(ByVal Str12 As String) As String

        ' Recomputes sw from the stored digits, so no separate table index needs storing.
        Dim key1() As Byte = {0, 0, 0, 0}
        Dim key2() As Byte = {0, 0, 0, 0}
        Dim key3() As Byte = {0, 0, 0, 0}
        Dim key4() As Byte = {0, 0, 0, 0}
        Dim key5() As Byte = {0, 0, 0, 0}
        Dim key6() As Byte = {0, 0, 0, 0}
        Dim key7() As Byte = {0, 0, 0, 0}
        Dim key8() As Byte = {0, 0, 0, 0}
        Dim key9() As Byte = {0, 0, 0, 0}
        Dim key10() As Byte = {0, 0, 0, 0}
        '4桁のランダムな数字の取得
        Dim s12 As Double
        Dim sw As Integer
        Dim s(4) As Byte
        Dim S2(4) As Byte
        Dim str As String

        '生成した4桁の乱数の和の1の位求めてswとする
        s12 = Val(Mid(Str12, 2, 1)) + Val(Mid(Str12, 4, 1))
        sw = Right(s12.ToString, 1)

        '暗号化されている8文字の文字列をバイナリに置き換える
        For j As Integer = 0 To 3
            ' Characters 5 to 12 hold the four encoded bytes as hex pairs.
            s(j) = Val("&h" & Mid(Str12, 2 * j + 5, 2))
        Next

        For j As Integer = 0 To 3
            Select Case sw
                    '復元(先程の逆)
                Case 1
                    S2(j) = s(j) Xor key1(j)
                Case 2
                    S2(j) = s(j) Xor key2(j)
                Case 3
                    S2(j) = s(j) Xor key3(j)
                Case 4
                    S2(j) = s(j) Xor key4(j)
                Case 5
                    S2(j) = s(j) Xor key5(j)
                Case 6
                    S2(j) = s(j) Xor key6(j)
                Case 7
                    S2(j) = s(j) Xor key7(j)
                Case 8
                    S2(j) = s(j) Xor key8(j)
                Case 9
                    S2(j) = s(j) Xor key9(j)
                Case 0
                    S2(j) = s(j) Xor key10(j)
            End Select
        Next

        '入れ替え
        For j As Integer = 0 To 3
            ' Undoes the reversal done on encoding; XOR with the same table twice cancels, so
            ' "12345678" encoded and then decoded returns "12345678".
            s(3 - j) = S2(j)
        Next

        For j As Integer = 0 To 3
            str &= Microsoft.VisualBasic.Right("00" & Hex(s(j)), 2)
        Next

        Dec_Date = str

    End Function


End Module
