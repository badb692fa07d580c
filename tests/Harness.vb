Imports System.Reflection
Imports BatchASPM

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テスト用: 本番と同じフォルダ (_AppPath) にサンプル入力を置き、Sub Main から画面を動かす。
''' 開いたメッセージボックスは記録して閉じる。
''' </summary>
Friend Module Harness

    ''' <summary>
    ''' Each entry is a box's title and body joined by a colon, the form DoneMessage uses;
    ''' ResetFiles clears it.
    ''' </summary>
    Public Messages As New List(Of String)
    ''' <summary>
    ''' Remembers boxes already recorded, so a box that stays open across several polls is logged
    ''' once.
    ''' </summary>
    Private closed As New HashSet(Of Form)

    ''' <summary>サンプル入力 (stubs/aspm) を _AppPath に置き直し、前回の結果を消す</summary>
    Public Sub ResetFiles()
        ' Sample files overwrite any copies left by an earlier test, so each test starts from the
        ' same input files.
        For Each f In Directory.GetFiles(_AppPath & "samples")
            File.Copy(f, _AppPath & Path.GetFileName(f), True)
        Next
        ' The report is deleted so that DataRows sees only rows written by this test.
        If File.Exists(_AppPath & "BatchASPM.csv") Then File.Delete(_AppPath & "BatchASPM.csv")
        Messages.Clear()
    End Sub

    Public Sub ReplaceInControl(ByVal oldText As String, ByVal newText As String)
        ' Text that is not found leaves the file unchanged without any error, so callers must
        ' match the file's text exactly.
        File.WriteAllText(_AppPath & "control.inp", File.ReadAllText(_AppPath & "control.inp").Replace(oldText, newText))
    End Sub

    ''' <summary>
    ''' 表示中のメッセージボックスを閉じる (本文とタイトルは初回に記録)。閉じ終わるまで毎回呼ぶ。
    ''' 開いているものがあれば True
    ''' </summary>
    Private Function CloseMessageBoxes() As Boolean
        Dim found As Boolean = False
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            ' Message boxes are recognised only by their runtime type name.
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            ' A box counts as found even when already hidden or disposed, so WaitUntil keeps
            ' pumping until it leaves OpenForms.
            found = True
            If Not f.Visible OrElse f.IsDisposed Then Continue For
            If closed.Add(f) Then
                Dim body = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' The body is read from a non-public field by reflection; if that field is absent,
                ' the entry has an empty body after the colon.
                Messages.Add(f.Text & ":" & CStr(body?.GetValue(f)))
            End If
            Try
                ' Close is queued to the box's own thread instead of being called directly; the
                ' Catch covers a box disposed between the checks and this call.
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Catch ex As Exception      '閉じ終えた直後
            End Try
        Next
        Return found
    End Function

    ''' <summary>条件が成り立ち、メッセージボックスがすべて閉じるまで画面を動かしながら待つ</summary>
    Public Sub WaitUntil(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim limit = Now.AddSeconds(seconds)
        ' CloseMessageBoxes runs on every pass before the condition, and OrElse skips the
        ' condition while boxes remain, so the wait ends only when no box is open; DoEvents lets
        ' queued BeginInvoke updates from the batch reach the form.
        Do While CloseMessageBoxes() OrElse Not cond()
            ' The exception carries every recorded box text for diagnosis.
            If Now > limit Then Throw New TimeoutException(String.Join(" | ", Messages))
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Sub Main を起動する。Form1 が開けば drive で操作する。Form1 が開いたかを返す。
    ''' </summary>
    Public Function RunMain(Optional ByVal drive As Action(Of Form1) = Nothing) As Boolean
        Dim opened As Boolean = False
        ' A WinForms timer ticks only while a message loop runs on this thread, so the form is
        ' driven from inside the loop run by modCommon.Main.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim frm = Application.OpenForms.OfType(Of Form1).FirstOrDefault()
                If frm Is Nothing OrElse Not frm.Visible Then Return
                ' Stopping first matters because drive pumps messages through WaitUntil, which
                ' would otherwise fire this tick again and re-enter drive.
                timer.Stop()
                opened = True
                Try
                    If drive IsNot Nothing Then drive(frm)
                Finally
                    ' Pressing End in Finally lets Main return even when drive throws; the check
                    ' skips a form already closed, as in the End test.
                    If Not frm.IsDisposed Then frm.btnEnd.PerformClick()
                End Try
            End Sub
        timer.Start()
        WithMessages(Function()
                         modCommon.Main()
                         Return True
                     End Function)
        timer.Stop()
        ' False means Form1 never became visible while Main ran.
        Return opened
    End Function

    ''' <summary>
    ''' メッセージボックスを閉じながら処理を実行する。画面スレッドの例外はテストの失敗にする
    ''' (Mono の描画 (WmPaint) でまれに出る GDI+ の例外は除く)
    ''' </summary>
    Public Function WithMessages(Of T)(ByVal work As Func(Of T)) As T
        Dim uiError As Exception = Nothing
        Dim onError As Threading.ThreadExceptionEventHandler =
            Sub(s, e)
                ' A later exception replaces an earlier one, so the last one is reported.
                If Not e.Exception.StackTrace.Contains("WmPaint") Then uiError = e.Exception
            End Sub
        Dim timer As New Timer With {.Interval = 100}
        ' The timer closes boxes while work runs, so a modal box cannot block work forever.
        AddHandler timer.Tick, Sub() CloseMessageBoxes()
        AddHandler Application.ThreadException, onError
        timer.Start()
        Try
            Dim result = work()
            ' Exceptions on the UI thread are raised only after work returns, wrapped with the
            ' original as the inner exception.
            If uiError IsNot Nothing Then Throw New InvalidOperationException("画面の例外", uiError)
            Return result
        Finally
            timer.Stop()
            ' Removing the handler keeps later tests from reporting into this call's variable.
            RemoveHandler Application.ThreadException, onError
        End Try
    End Function

    ''' <summary>
    ''' Matches the title:body form recorded by CloseMessageBoxes.
    ''' </summary>
    Public Const DoneMessage As String = "完了:バッチ処理が完了しました。"

    ''' <summary>欄にチェックを付けて範囲を入れる</summary>
    Public Sub SetPanel(ByVal chk As CheckBox, ByVal numFrom As NumericUpDown, ByVal numTo As NumericUpDown, ByVal numRank As NumericUpDown,
                        ByVal fromValue As Decimal, ByVal toValue As Decimal, ByVal rankValue As Decimal)
        ' Checking first enables the panel; each later assignment fires numRange_ValueChanged, and
        ' NumericUpDown throws if a value lies outside its limits.
        chk.Checked = True
        numFrom.Value = fromValue
        numTo.Value = toValue
        numRank.Value = rankValue
    End Sub

    ''' <summary>開始を押し、完了メッセージが出て開始ボタンが戻るまで待つ</summary>
    Public Sub RunBatch(ByVal f As Form1)
        f.btnStart.PerformClick()
        WaitUntil(Function() Messages.Contains(DoneMessage) AndAlso f.btnStart.Enabled)
    End Sub

    ''' <summary>CSV レポートの行 (セル配列)</summary>
    Public Function ReportLines() As String()()
        Return File.ReadAllLines(_OutputCsv, _Encode).Select(Function(l) l.Split(","c)).ToArray()
    End Function

    ''' <summary>CSV レポートのデータ行 (ヘッダー 4 行・空行・見出し 2 行の後)</summary>
    Public Function DataRows() As String()()
        ' Each data row starts with its set number in cell 0.
        Return ReportLines().Skip(7).ToArray()
    End Function

End Module
