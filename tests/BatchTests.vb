Imports BatchASPM

Public Class BatchTests

    <Fact>
    Public Sub PanelsCountTheSets()
        ResetFiles()
        Assert.True(RunMain(
            Sub(f)
                Assert.False(f.chkEnabled_CPUE3.Enabled)    'index.inp は 2 系列
                Assert.False(f.pl_h.Enabled)
                ' With no panel in use every count is 1, so the total is 1.
                Assert.Equal("1", f.lblTotalRoop.Text)
                f.chkEnabled_h.Checked = True
                Assert.True(f.pl_h.Enabled)
                Assert.Equal("10", f.lblRoop_h.Text)
                SetPanel(f.chkEnabled_CPUE1, f.numFrom_CPUE1, f.numTo_CPUE1, f.numRank_CPUE1, 0.2D, 0.5D, 0.1D)
                Assert.Equal("4", f.lblRoop_CPUE1.Text)
                SetPanel(f.chkEnabled_SR, f.numFrom_SR, f.numTo_SR, f.numRank_SR, 0.1D, 0.2D, 0.1D)
                Assert.Equal("2", f.lblRoop_SR.Text)
                ' SR shows its own count of 2 but stays out of the total, which is h 10 × CPUE1 4.
                Assert.Equal("40", f.lblTotalRoop.Text)
                f.chkEnabled_h.Checked = False
                ' With h unchecked it counts as 1, leaving 1 × 4.
                Assert.Equal("4", f.lblTotalRoop.Text)
            End Sub))
    End Sub

    <Fact>
    Public Sub RunWritesOneRowPerSet()
        ResetFiles()
        Dim shown As String = ""
        Assert.True(RunMain(
            Sub(f)
                SetPanel(f.chkEnabled_h, f.numFrom_h, f.numTo_h, f.numRank_h, 0.5D, 0.6D, 0.1D)
                SetPanel(f.chkEnabled_CPUE1, f.numFrom_CPUE1, f.numTo_CPUE1, f.numRank_CPUE1, 0.2D, 0.3D, 0.1D)
                RunBatch(f)
                ' The label reads count / m_LoopMax, so 4 / 4 means the last of the 2 × 2 sets has
                ' been counted.
                WaitUntil(Function() f.Label20.Text = "4 / 4")
                shown = f.TextBox1.Text
            End Sub))
        Assert.Contains("Normal convergence: control.fit written", shown)
        Dim rows = DataRows()
        Assert.Equal({"1", "2", "3", "4"}, rows.Select(Function(r) r(0)))
        ' h is the outer loop and CPUE1 the inner one, so B1/K changes every second row while q1
        ' alternates.
        Assert.Equal({"0.5", "0.5", "0.6", "0.6"}, rows.Select(Function(r) r(2)))
        Assert.Equal({"0.2", "0.3", "0.2", "0.3"}, rows.Select(Function(r) r(3)))
        ' Cell 4 is the second series' q, which is not varied and keeps its control.inp start
        ' value.
        Assert.All(rows, Sub(r As String()) Assert.Equal("5.0E-05", r(4)))
        ' MSY 20 and K 200 in the sample give 4 × 20 / 200 = 0.4, whatever B1/K and q are.
        Assert.All(rows, Sub(r As String()) Assert.Equal("0.4", r(16)))         'r = 4・MSY/K (ロジスティック)
        ' Rows 0 and 1 share B1/K 0.5 and differ only in q1, while row 2 has B1/K 0.6.
        Assert.Equal(rows(0)(23), rows(1)(23))                      'TB は B1/K で変わる
        Assert.NotEqual(Of String)(rows(0)(23), rows(2)(23))
    End Sub

    <Fact>
    Public Sub PauseThenResumeRunsEverySetOnce()
        ResetFiles()
        Dim atPause As Integer
        Assert.True(RunMain(
            Sub(f)
                SetPanel(f.chkEnabled_h, f.numFrom_h, f.numTo_h, f.numRank_h, 0.1D, 0.6D, 0.1D)
                f.btnStart.PerformClick()
                ' Waiting until two sets are counted makes sure Stop is pressed mid-run.
                WaitUntil(Function() f.ProgressBar1.Value >= 2)
                f.btnStop.PerformClick()
                ' btnStop returns only after WaitTask, so the PAUSE state is already visible here.
                Assert.True(f.btnResume.Enabled)
                Assert.False(f.btnStart.Enabled)
                atPause = DataRows().Length
                f.btnResume.PerformClick()
                WaitUntil(Function() Messages.Contains(DoneMessage) AndAlso f.btnStart.Enabled)
            End Sub))
        ' At least one row exists before the pause, and at least one of the six sets remains.
        Assert.InRange(atPause, 1, 5)
        ' The six sets from 0.1 to 0.6 by 0.1 each appear exactly once, so resuming neither
        ' repeats nor skips a set.
        Assert.Equal({"1", "2", "3", "4", "5", "6"}, DataRows().Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub EndDuringRunStopsAndCloses()
        ResetFiles()
        Dim frm As Form1 = Nothing
        Assert.True(RunMain(
            Sub(f)
                frm = f
                ' 0.1 to 1 by 0.1 makes ten sets, enough for End to land mid-run.
                SetPanel(f.chkEnabled_h, f.numFrom_h, f.numTo_h, f.numRank_h, 0.1D, 1D, 0.1D)
                f.btnStart.PerformClick()
                WaitUntil(Function() f.ProgressBar1.Value >= 1)
                f.btnEnd.PerformClick()
            End Sub))
        Assert.True(frm.IsDisposed)
        Assert.DoesNotContain(DoneMessage, Messages)
        ' Some but not all of the ten rows are written, and no completion box appeared.
        Assert.InRange(DataRows().Length, 1, 9)
    End Sub

    <Fact>
    Public Sub ErrorsGoToTheAspicLog()
        ResetFiles()
        ' 1.0E+40 overflows Decimal, so the conversion gives 0 and logs the exception; it runs
        ' inside RunMain so the call happens after the program has started up.
        RunMain(Sub(f) Assert.Equal(0, Get_Character_To_Number("1.0E+40")))     'Decimal の範囲外
        Dim log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ASPIC")
        ' Passes if any file in the ASPIC folder under the local application data folder holds the
        ' exception name.
        Assert.Contains(Directory.GetFiles(log), Function(f) File.ReadAllText(f).Contains("OverflowException"))
    End Sub

End Class
