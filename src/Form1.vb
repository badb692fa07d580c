Imports System.IO
Imports DotEsl.Core

Public Class Form1

#Region "変数宣言"
    ''' <summary>
    ''' Its State alone decides which of Start, Stop and Resume is enabled, so SetButtons has to run
    ''' after every call that can change it.
    ''' </summary>
    Private m_Batch As New BatchManager     'バッチ処理

    'コントロール配列 (0:h 1:SR 2～4:CPUE1～3 5:CAA)
    Private chkEnabled() As CheckBox
    ''' <summary>
    ''' The six panel arrays share one index per panel, so an index found in one of them, as
    ''' chkEnabled_CheckedChanged does, selects the matching panel, spin boxes and count label in
    ''' the others.
    ''' </summary>
    Private pl() As Panel
    Private numFrom() As NumericUpDown
    Private numTo() As NumericUpDown
    Private numRank() As NumericUpDown
    Private lblRoop() As Label
    ''' <summary>
    ''' Holds only the three CPUE boxes, so its index i lines up with panel index IDX_CPUE1 + i, not
    ''' with the panel arrays directly.
    ''' </summary>
    Private txtCpue() As TextBox

    Private Const IDX_H As Integer = 0      'h (B1/K) 欄
    Private Const IDX_CPUE1 As Integer = 2  'CPUE1 欄

    ''' <summary>
    ''' Set to the set count when a run starts and shown as the denominator of the progress label;
    ''' it keeps the last run's value until the next start.
    ''' </summary>
    Private m_LoopMax As Long               '実行中のバッチの総実行回数
#End Region

#Region "画面"

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim FileInfo As New FileInformation
        Dim MinMax As New FromToDtart
        Dim inData() As MinMaxStrinf = Nothing

        ' The arrays are filled before the handlers are wired and before SetRoopCount runs, since
        ' every handler indexes them.
        chkEnabled = {chkEnabled_h, chkEnabled_SR, chkEnabled_CPUE1, chkEnabled_CPUE2, chkEnabled_CPUE3, chkEnabled_CAA}
        pl = {pl_h, pl_SR, pl_CPUE1, pl_CPUE2, pl_CPUE3, pl_CAA}
        numFrom = {numFrom_h, numFrom_SR, numFrom_CPUE1, numFrom_CPUE2, numFrom_CPUE3, numFrom_CAA}
        numTo = {numTo_h, numTo_SR, numTo_CPUE1, numTo_CPUE2, numTo_CPUE3, numTo_CAA}
        numRank = {numRank_h, numRank_SR, numRank_CPUE1, numRank_CPUE2, numRank_CPUE3, numRank_CAA}
        lblRoop = {lblRoop_h, lblRoop_SR, lblRoop_CPUE1, lblRoop_CPUE2, lblRoop_CPUE3, lblRoop_CAA}
        txtCpue = {txtCpue1, txtCpue2, txtCpue3}

        For i As Integer = 0 To chkEnabled.Length - 1
            AddHandler chkEnabled(i).CheckedChanged, AddressOf chkEnabled_CheckedChanged
            AddHandler numFrom(i).ValueChanged, AddressOf numRange_ValueChanged
            AddHandler numTo(i).ValueChanged, AddressOf numRange_ValueChanged
            AddHandler numRank(i).ValueChanged, AddressOf numRange_ValueChanged
            ' A panel starts enabled only if its box is already checked, which is the same rule
            ' chkEnabled_CheckedChanged keeps afterwards.
            pl(i).Enabled = chkEnabled(i).Checked
        Next

        'index.inp の国別CPUE数を超える CPUE 欄は使えない
        For i As Integer = _CountryCount To txtCpue.Length - 1
            ' A disabled box makes IsUsed false even when checked, so that CPUE column counts as
            ' one value and keeps its control.inp start value; with two country series only CPUE3
            ' is disabled, and with three or more the loop does not run.
            chkEnabled(IDX_CPUE1 + i).Enabled = False
        Next

        'control.inp の系列名を表示
        If ReadFile_Inp(_ControlFile, FileInfo, MinMax, inData) Then
            ' Series beyond the three text boxes get no name shown, and if reading control.inp
            ' fails the boxes keep their designer text.
            For i As Integer = 0 To Math.Min(FileInfo.DataCnt, txtCpue.Length) - 1
                txtCpue(i).Text = FileInfo.DataTitle(i)
            Next
        End If

        SetRoopCount()
        SetButtons()

    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender's position in chkEnabled gives the panel to toggle; totals are recomputed
        ' because an unchecked panel counts as one value.
        Dim idx As Integer = GetIndexNoOfArrayControl(chkEnabled, sender)
        pl(idx).Enabled = chkEnabled(idx).Checked
        SetRoopCount()
    End Sub

    Private Sub numRange_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetRoopCount()
    End Sub

    ''' <summary>
    ''' 欄を使うか (チェックあり・有効)
    ''' </summary>
    Private Function IsUsed(ByVal idx As Integer) As Boolean
        ' Both tests are needed: a CPUE box disabled at load may still be checked, and it must not
        ' vary.
        Return chkEnabled(idx).Enabled AndAlso chkEnabled(idx).Checked
    End Function

    ''' <summary>
    ''' 欄の値の個数 (使わない欄は control.inp の初期値 1 件)
    ''' </summary>
    Private Function GetRoopCount(ByVal idx As Integer) As Long
        If Not IsUsed(idx) Then Return 1
        ' Decimal arithmetic keeps the steps exact: From 0.2, To 0.5, step 0.1 gives Floor(3) + 1
        ' = 4 values. When To is below From, e.g. 0.5 to 0.2, Floor(-3) + 1 = -2 is raised to 0,
        ' and the product in SetRoopCount and the batch size then become 0.
        Return Math.Max(0, CLng(Math.Floor((numTo(idx).Value - numFrom(idx).Value) / numRank(idx).Value)) + 1)
    End Function

    ''' <summary>
    ''' 欄の値 (開始から終了まで刻みごと)。使わない欄は sStart だけ
    ''' </summary>
    Private Function GetValues(ByVal idx As Integer, ByVal sStart As String) As String()
        If Not IsUsed(idx) Then Return {sStart}
        ' The length comes from GetRoopCount, so a count of 0 yields an empty array.
        Dim values(CInt(GetRoopCount(idx)) - 1) As String
        For k As Integer = 0 To values.Length - 1
            ' Each value is From + k × step computed in Decimal, not a running sum, so no rounding
            ' drift builds up: from 0.5 by 0.1, k = 1 gives 0.6.
            values(k) = CDbl(numFrom(idx).Value + k * numRank(idx).Value).ToString
        Next
        Return values
    End Function

    ''' <summary>
    ''' 欄ごとの回数と総実行回数を表示する (SR・CAA は組合せに入らない)
    ''' </summary>
    Private Sub SetRoopCount()
        For i As Integer = 0 To lblRoop.Length - 1
            ' Every panel, SR and CAA included, gets its own count label.
            lblRoop(i).Text = GetRoopCount(i).ToString
        Next
        ' The total multiplies only the h count and the three CPUE counts, and each unused one
        ' contributes 1: h with 10 values and CPUE1 with 4 values gives 40, and a checked SR with
        ' 2 values leaves it at 40.
        Dim total As Long = GetRoopCount(IDX_H)
        For i As Integer = 0 To txtCpue.Length - 1
            total *= GetRoopCount(IDX_CPUE1 + i)
        Next
        lblTotalRoop.Text = total.ToString
    End Sub

    ''' <summary>
    ''' 処理状態に合わせてボタンを切り替える
    ''' </summary>
    Private Sub SetButtons()
        ' Exactly one of the three buttons is enabled for each BatchState value.
        btnStart.Enabled = (m_Batch.State = BatchState.NONE)
        btnStop.Enabled = (m_Batch.State = BatchState.ACTIVE)
        btnResume.Enabled = (m_Batch.State = BatchState.PAUSE)
    End Sub

#End Region

#Region "バッチ処理"

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click

        Dim FileInfo As New FileInformation
        Dim MinMax As New FromToDtart
        Dim inData() As MinMaxStrinf = Nothing
        Dim opt As New BatchArgs

        Try
            ' control.inp is read again on every start, so edits made since the form loaded are
            ' used; if the read fails, no batch starts.
            If Not ReadFile_Inp(_ControlFile, FileInfo, MinMax, inData) Then Exit Sub

            'B1/K の値 (報告の範囲は実行する最初と最後の値)
            Dim B1Ks() As String = GetValues(IDX_H, MinMax.sB1k.sStart)

            With opt
                .WorkPath = _AppPath & "work\"
                .AspicFile = _AspmExe
                .m_File.InpFileName = _ControlFile
                ' The fit path is the control file's base name plus .fit in _AppPath, e.g.
                ' control.inp gives control.fit.
                .m_File.FitFileName = _AppPath & Path.GetFileNameWithoutExtension(_ControlFile) & ".fit"
                .m_File.CSVHeaderFile = _AppPath & "csv_header.tmp"
                .m_File.CSVDataFile = _AppPath & "csv_data.tmp"
                .m_File.CSVFileName = _OutputCsv
                .m_InpInfo = FileInfo
                .B1K_Start = MinMax.sB1k.sStart
                ' Min and Max are the first and last values actually run, not the spin box limits;
                ' when h is unused, both come from the single control.inp start value.
                .B1K_Min = CDbl(B1Ks.FirstOrDefault)
                .B1K_Max = CDbl(B1Ks.LastOrDefault)
                ' Step 0 marks a B1/K that is not varied.
                .B1K_Step = If(IsUsed(IDX_H), numRank_h.Value, 0)
                ' MSY and K settings are copied from control.inp once and are shared by every set.
                .m_BatchInfo_Fixing = New BatchFixingInformation With {
                    .Fox = FileInfo.Fox, .Logistic = FileInfo.Logistic,
                    .MSY_st = MinMax.sMSY.sStart, .MSY_Min = MinMax.sMSY.sMin, .MSY_Max = MinMax.sMSY.sMax,
                    .KK_st = MinMax.sKK.sStart, .KK_Min = MinMax.sKK.sMin, .KK_Max = MinMax.sKK.sMax}
                .LoopStateChange = AddressOf OnLoopStateChange
            End With

            'データ系列ごとの q の値
            Dim qs(FileInfo.DataCnt - 1)() As String
            ' total starts at the B1/K count and is multiplied by the length of each series' list,
            ' so it ends as the number of combinations.
            Dim total As Long = B1Ks.Length
            For i As Integer = 0 To FileInfo.DataCnt - 1
                ' Only the first three series can vary; a fourth or later series always runs with
                ' its control.inp start value.
                If i < txtCpue.Length Then
                    qs(i) = GetValues(IDX_CPUE1 + i, MinMax.sData(i).sStart)
                Else
                    qs(i) = {MinMax.sData(i).sStart}
                End If
                ' inData comes from ReadFile_Inp and is indexed up to DataCnt - 1 here, so it must
                ' hold an entry per series; its range fields are replaced by the first and last q
                ' actually run.
                inData(i).sStart = MinMax.sData(i).sStart
                inData(i).sMin = qs(i)(0)
                inData(i).sMax = qs(i)(qs(i).Length - 1)
                inData(i).sStep = If(i < txtCpue.Length AndAlso IsUsed(IDX_CPUE1 + i), CDbl(numRank(IDX_CPUE1 + i).Value).ToString, "0")
                inData(i).lCount = qs(i).Length
                total *= qs(i).Length
            Next
            opt.m_inData = inData

            '全組合せ (h が外側、最後の系列が内側)
            ReDim opt.m_BatchInfo(CInt(total) - 1)
            ' n is read as a mixed-radix number whose last digit is the last series: with h {0.5,
            ' 0.6} and q1 {0.2, 0.3}, n = 2 gives q1 index 2 Mod 2 = 0 (0.2) and rest 1 (h 0.6),
            ' so n = 0 to 3 yield (0.5, 0.2), (0.5, 0.3), (0.6, 0.2), (0.6, 0.3).
            For n As Integer = 0 To CInt(total) - 1
                Dim rest As Integer = n
                Dim info As New BatchInformation
                info.mod_LogFOX = If(FileInfo.Fox, "FOX", "LOGISTIC")
                ReDim info.Data_Start(FileInfo.DataCnt - 1)
                For i As Integer = FileInfo.DataCnt - 1 To 0 Step -1
                    info.Data_Start(i) = qs(i)(rest Mod qs(i).Length)
                    rest \= qs(i).Length
                Next
                ' After every series has been divided out, rest is below B1Ks.Length, because
                ' total is the product of all the list lengths.
                info.B1K_Start = B1Ks(rest)
                opt.m_BatchInfo(n) = info
            Next

            'CSV データ部は開始時にクリア (再開では残す)
            If File.Exists(opt.m_File.CSVDataFile) Then File.Delete(opt.m_File.CSVDataFile)

            ' The progress counters are reset before StartTask, so the first LOOPCOUNT message of
            ' the new run is shown against the new total.
            m_LoopMax = total
            ProgressBar1.Maximum = CInt(total)
            ProgressBar1.Value = 0
            TextBox1.Clear()

            ' Notifications come back through OnLoopStateChange, which copes with being called off
            ' the UI thread.
            m_Batch.StartTask(opt)
            SetButtons()

        Catch ex As Exception
            ' When the exception comes before StartTask, SetButtons is skipped and the buttons
            ' stay as they were.
            ELog.Error(ex, "")
            MessageBox.Show(ex.Message & vbCrLf & "バッチ処理を開始できません。", "エラー", MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        '実行中の回が終わるまで待つ
        m_Batch.PauseTask()
        ' SetButtons runs only after WaitTask returns, so Resume becomes enabled once the state
        ' has settled.
        m_Batch.WaitTask()
        SetButtons()
    End Sub

    Private Sub btnResume_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResume.Click
        m_Batch.ResumeTask()
        SetButtons()
    End Sub

    Private Sub btnEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnd.Click
        ' StopTask ends the batch rather than pausing it, and waiting before Close keeps the form
        ' alive while notifications may still arrive.
        m_Batch.StopTask()
        m_Batch.WaitTask()
        Me.Close()
    End Sub

    ''' <summary>
    ''' BatchManager からの通知 (画面のスレッドで表示する)
    ''' </summary>
    Private Sub OnLoopStateChange(ByVal e As BatchThreadArgs)

        If Me.InvokeRequired Then
            ' BeginInvoke queues the call and returns at once, so the sender never waits on the UI
            ' thread, which can itself be blocked in WaitTask after Stop or End.
            Me.BeginInvoke(New Action(Of BatchThreadArgs)(AddressOf OnLoopStateChange), e)
            Exit Sub
        End If

        Select Case e.MessageType
            Case BatchThreadMessageType.LOOPCOUNT
                Label20.Text = e.LoopCount.ToString & " / " & m_LoopMax.ToString
                ' Clamping keeps Value within Maximum, which ProgressBar enforces by throwing.
                ProgressBar1.Value = CInt(Math.Min(e.LoopCount, ProgressBar1.Maximum))
                lblPastDate.Text = FormatPastTime(e.PastTimes)
            Case BatchThreadMessageType.STDOUT_START
                TextBox1.Clear()
            Case BatchThreadMessageType.STDOUT_DO
                TextBox1.AppendText(e.Message & vbCrLf)
                lblPastDate.Text = FormatPastTime(e.PastTimes)
            Case BatchThreadMessageType.LOOPEND
                ' Only LOOPEND refreshes the buttons, so after a run ends by itself Start is
                ' re-enabled here; STDOUT_END changes nothing in this form.
                ProgressBar1.Value = ProgressBar1.Maximum
                SetButtons()
        End Select

    End Sub

    Private Function FormatPastTime(ByVal t As TimeSpan) As String
        ' Hours come from TotalHours truncated, so runs past a day keep counting: 1 day 2 h 5 min
        ' 7 s shows 26:05:07.
        Return Fix(t.TotalHours).ToString("00") & ":" & t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")
    End Function

#End Region

End Class
