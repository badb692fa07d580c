' Runs a batch of aspic.exe runs on a background task, one run per entry of the batch information
' array, and gathers each run's fit results into CSV files. StartTask stores the options, resets
' the start time and loop position, and launches batchedProcessing. PauseTask and StopTask only
' change State, which the loop checks; on a stop it saves the index in loopStart_ so ResumeTask
' continues from there. Each entry goes through these steps: write a working INP file, run
' aspic.exe in the work folder, read the fit file, rewrite the header CSV, append one data row,
' and merge both into the final CSV. Progress reaches the caller through opt_.LoopStateChange.
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Public Class BatchManager
#Region "変数宣言"
    ''' <summary>
    ''' Index of the batch entry the next run starts from. It is set to 0 on start and on
    ''' completion. On pause or stop it is set to the interrupted index, so that entry runs again on
    ''' resume.
    ''' </summary>
    Private loopStart_ As Integer       'ループ始まり位置
    ''' <summary>
    ''' Set only by StartTask, so elapsed times reported after a pause and resume also count the
    ''' paused time.
    ''' </summary>
    Private startDate_ As Date          '処理開始時間
    ''' <summary>
    ''' Updated after each aspic run and on each stdout line. It is subtracted from startDate_ for
    ''' the elapsed time in progress messages and the CSV header.
    ''' </summary>
    Private endDate_ As Date            'プロセスの終了理時刻

    'スレッド制御
    Private task_ As Task = Nothing
    ''' <summary>
    ''' Read by the worker loop. PAUSE and NONE both end the loop at its next check.
    ''' </summary>
    Private _State As BatchState

    ''' <summary>
    ''' Options stored by StartTask, which must run before ResumeTask. The worker and the file
    ''' writers read all paths and batch data from here.
    ''' </summary>
    Private opt_ As BatchArgs

    ''' <summary>
    ''' Set True when batchedProcessing begins. It is set back to False whenever its loop ends,
    ''' whether by interruption, completion, a failed INP write or an exception.
    ''' </summary>
    Public IsProcess As Boolean 'ASPIC 動作確認フラグ
#End Region

#Region "プロパティ"
    Public Property State As BatchState
        Get
            Return _State
        End Get
        Set(ByVal value As BatchState)
            _State = value
        End Set
    End Property
#End Region

#Region "One Point"

    Public Sub New()

        State = BatchState.NONE
        IsProcess = False
    End Sub

    ''' <summary>
    ''' The worker only sees this at its next State check, so an aspic run already under way is not
    ''' cut short.
    ''' </summary>
    Public Sub PauseTask()
        State = BatchState.PAUSE
    End Sub
    ''' <summary>
    ''' Ends the loop the same way as PauseTask. loopStart_ still records the index; only StartTask
    ''' resets it to 0.
    ''' </summary>
    Public Sub StopTask()
        State = BatchState.NONE
    End Sub
    ''' <summary>
    ''' Starts a new worker task from loopStart_, reusing the stored options and start time. task_
    ''' is replaced, so WaitTask then follows only the new task.
    ''' </summary>
    Public Sub ResumeTask()
        State = BatchState.ACTIVE
        batchThread()
    End Sub

    ''' <summary>
    ''' Elapsed time and the loop position restart here. ResumeTask keeps both.
    ''' </summary>
    Public Sub StartTask(ByVal BatchOpt As BatchArgs)
        State = BatchState.ACTIVE
        opt_ = BatchOpt
        startDate_ = Now
        loopStart_ = 0

        batchThread()
    End Sub

    Private Sub batchThread()
        ' The task's Boolean result is kept in task_, but WaitTask does not read it.
        task_ = Task.Factory.StartNew(Of Boolean)(AddressOf batchedProcessing)
    End Sub

    ''' <summary>
    ''' Polls every 100 ms and pumps UI messages with Application.DoEvents while the task runs. It
    ''' then disposes and clears task_ and returns True in every case, including when no task
    ''' exists.
    ''' </summary>
    Public Function WaitTask() As Boolean

        If Not task_ Is Nothing Then
            Do While task_.IsCompleted = False
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            task_.Dispose()
        End If
        task_ = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Worker body. It runs the batch entries from loopStart_ to the end of opt_.m_BatchInfo, one
    ''' aspic run and one CSV row per entry. It returns True unless an exception was caught, in
    ''' which case State is reset to NONE and the error is shown.
    ''' </summary>
    Private Function batchedProcessing() As Boolean

        Dim Ret As Boolean = False

        Dim WorkOutFileName As String   'ワーク上OUT ファイル名
        Dim aspicMsg As String

        IsProcess = True

        Try
            Dim LoopCnt As Long
            Dim PastTime As TimeSpan


            Dim FitInfo As FitFileInfomation

            Try

                'ワークフォルダ作成
                If Directory.Exists(opt_.WorkPath) Then
                    ' Deleting the whole work folder first removes files left by an earlier batch
                    ' before the INP copy is placed there.
                    Directory.Delete(opt_.WorkPath, True)
                End If
                Directory.CreateDirectory(opt_.WorkPath)

                '2016/01/25 変更　開始
                opt_.m_File.WorkInpFileName = opt_.WorkPath & Path.GetFileName(opt_.m_File.InpFileName)
                '２０１６　変更　終了

                '支持ファイルコピー(INP)
                File.Copy(opt_.m_File.InpFileName, opt_.m_File.WorkInpFileName, True)

                ' Fixed output path handed to WriteFile together with the working INP path.
                WorkOutFileName = opt_.WorkPath & "DmyOutFile.Text"

                ' Starting from loopStart_ lets a resumed batch continue with the interrupted
                ' entry. If the loop runs to the end, LoopCnt is left equal to the array length,
                ' and the completion check below relies on that.
                For LoopCnt = loopStart_ To opt_.m_BatchInfo.Length - 1

                    ' Lets pending UI messages run between entries.
                    Application.DoEvents()

                    ' A pause or stop requested since the previous entry ends the loop here,
                    ' before any file for this entry is written.
                    If State = BatchState.PAUSE OrElse State = BatchState.NONE Then

                        loopStart_ = CInt(LoopCnt)
                        'ASPIC 動作確認フラグ
                        IsProcess = False

                        Exit For
                    End If

                    ' Sent before the run with the one-based entry number. PastTime still holds
                    ' the previous entry's elapsed time, or zero on the first pass of this call.
                    opt_.LoopStateChange(New BatchThreadArgs With {.LoopCount = LoopCnt + 1,
                                                               .PastTimes = PastTime,
                                                               .Message = "",
                                                               .MessageType = BatchThreadMessageType.LOOPCOUNT})

                    '○新機能のデータINPファイル作成
                    If Not WriteFile(opt_.m_File.WorkInpFileName, WorkOutFileName,
                                     opt_.m_BatchInfo(LoopCnt),
                                     opt_.m_BatchInfo_Fixing) Then

                        'INPファイル作成失敗
                        Exit For

                    End If

                    ' Returns the tail of aspic's standard output. An empty string means it
                    ' printed nothing.
                    aspicMsg = startAspic()
                    'シージが起動しないときに、入力されたデータを確認する
                    If aspicMsg = "" Then

                        ' If aspic printed nothing and a pause or stop came in meanwhile, this
                        ' entry is abandoned without a CSV row. loopStart_ points at it, so it is
                        ' rerun on resume.
                        If State = BatchState.PAUSE OrElse State = BatchState.NONE Then
                            loopStart_ = CInt(LoopCnt)
                            'ASPIC 動作確認フラグ
                            IsProcess = False

                            Exit For
                        End If
                    End If

                    endDate_ = Now

                    FitInfo = Nothing

                    ' Both branches write the header and a data row. When the fit file cannot be
                    ' read, IsFatal is True and the result columns are left empty.
                    If ReadFile_FIT(opt_.m_File.FitFileName, opt_.m_InpInfo, FitInfo) Then
                        'recommend
                        If WriteFile_CSV_Header(LoopCnt, opt_.m_InpInfo, opt_.m_BatchInfo_Fixing, opt_.m_inData) Then
                            If WriteFile_CSV_Data(CInt(LoopCnt), opt_.m_InpInfo, opt_.m_BatchInfo(CInt(LoopCnt)), opt_.m_BatchInfo_Fixing, FitInfo, aspicMsg, False) Then
                                WriteFile_CSV()

                            End If
                        End If

                    Else
                        'not recommendations
                        If WriteFile_CSV_Header(LoopCnt, opt_.m_InpInfo, opt_.m_BatchInfo_Fixing, opt_.m_inData) Then
                            If WriteFile_CSV_Data(CInt(LoopCnt), opt_.m_InpInfo, opt_.m_BatchInfo(CInt(LoopCnt)), opt_.m_BatchInfo_Fixing, FitInfo, aspicMsg, True) Then
                                WriteFile_CSV()

                            End If
                        End If

                    End If


                    ' Elapsed time runs from StartTask up to this entry's aspic finish.
                    PastTime = endDate_.Subtract(startDate_)

                    opt_.LoopStateChange(New BatchThreadArgs With {.LoopCount = LoopCnt + 1,
                                                               .PastTimes = PastTime,
                                                               .Message = "",
                                                               .MessageType = BatchThreadMessageType.LOOPCOUNT})

                Next

                ' Only a loop that ran past its last entry reaches this. With 5 entries the For
                ' leaves LoopCnt at 5. A pause at entry 2 leaves it at 2, and an Exit For after a
                ' failed INP write also skips this block.
                If LoopCnt = opt_.m_BatchInfo.Length Then

                    State = BatchState.NONE
                    loopStart_ = 0
                    opt_.LoopStateChange(New BatchThreadArgs With {.MessageType = BatchThreadMessageType.LOOPEND})
                    MessageBox.Show("バッチ処理が完了しました。", "完了", MessageBoxButtons.OK)


                End If

                'ASPIC 動作確認フラグ
                IsProcess = False

                Ret = True

            Catch ex As Exception
                ' Any exception ends the whole batch. The message shows the zero-based loop count
                ' at which it failed.
                Call DotEsl.Core.ELog.Error(ex, "")
                'エラーで処理は止まる
                State = BatchState.NONE
                IsProcess = False
                MessageBox.Show(ex.Message & " ループ回数:" & LoopCnt.ToString & "　[BatchedProcessing]", "エラー", MessageBoxButtons.OK)
            End Try

        Finally

        End Try

        Return Ret
    End Function


    ''' <summary>
    ''' Runs aspic.exe once on the working INP file and returns the tail of its stdout. The
    ''' executable is copied into the work folder and the current directory is switched there for
    ''' the run. The fit file produced is copied back to the path that ReadFile_FIT reads.
    ''' </summary>
    Private Function startAspic() As String

        Dim ret As String

        Dim currentDir As String
        Dim aspicExeName As String = opt_.WorkPath & "aspic.exe"

        Dim m_FitFile As String = opt_.WorkPath & Path.GetFileName(opt_.m_File.FitFileName)

        ' The executable is copied into the work folder for every run and deleted afterwards.
        File.Copy(opt_.AspicFile, aspicExeName, True)
        ' Removing the old fit files keeps a previous set's result from being copied back or read
        ' below.
        If File.Exists(m_FitFile) Then File.Delete(m_FitFile)
        ' Removing the old fit files keeps a previous entry's result from being copied back or
        ' read.
        If File.Exists(opt_.m_File.FitFileName) Then File.Delete(opt_.m_File.FitFileName)

        '現在のカレントを保存
        currentDir = Directory.GetCurrentDirectory
        ' The current directory is process-wide, so this affects every thread until it is restored
        ' below.
        Directory.SetCurrentDirectory(opt_.WorkPath)    'aspic.exeのある場所に、カレントを変更

        Using p As New Process
            With p.StartInfo
                ' Only the file name is given. The working directory was switched to the work
                ' folder above.
                .FileName = "aspic.exe"
                '2016/01/25　変更　開始
                .Arguments = Path.GetFileName(opt_.m_File.WorkInpFileName)
                '2016/01/25　変更　終了
                .CreateNoWindow = True  'コンソールウィンドウを開かない
                .UseShellExecute = False    ' シェル機能を使用しない
                ' Redirecting stdout requires UseShellExecute to be False. AnalyzeRedirect
                ' consumes the stream.
                .RedirectStandardOutput = True  '標準出力をリダイレクトする
            End With

            p.Start()    '起動

            ' Reading runs until aspic closes its output. There is no separate wait for the
            ' process to exit.
            ret = AnalyzeRedirect(p)

        End Using

        ' Copying the fit file back only when aspic produced one leaves the target absent
        ' otherwise, because it was deleted above. ReadFile_FIT then takes the failure branch.
        If File.Exists(m_FitFile) Then
            File.Copy(m_FitFile, opt_.m_File.FitFileName, True)
        End If

        '終了
        opt_.LoopStateChange(New BatchThreadArgs With {.MessageType = BatchThreadMessageType.STDOUT_END})

        'カレントディレクトリを元に戻す
        Directory.SetCurrentDirectory(currentDir)
        ' The executable is removed after the current directory has been restored.
        File.Delete(aspicExeName)

        Return ret

    End Function

    ''' <summary>
    ''' aspic 標準出力を結果に反映する
    ''' </summary>
    ''' <param name="p">Processオブジェクト</param>
    ''' <remarks></remarks>
    Private Function AnalyzeRedirect(ByVal p As Process) As String

        Dim Stdout As New List(Of String)
        Dim line As String = ""
        Dim fStart As Boolean = True 'aspic処理開始

        'StandardOutputから一行ずつ読み込む
        Do

            ' ReadLine returns Nothing at end of stream, which ends the loop.
            line = p.StandardOutput.ReadLine()
            If Not line Is Nothing Then
                Stdout.Add(line)

                If fStart Then

                    '開始
                    fStart = False
                    ' STDOUT_START is sent once, at the first line. Output with no lines sends
                    ' only the STDOUT_END that follows in startAspic.
                    opt_.LoopStateChange(New BatchThreadArgs With {.MessageType = BatchThreadMessageType.STDOUT_START})
                End If

                If Not line Is Nothing Then
                    '標準出力
                    endDate_ = Now
                    opt_.LoopStateChange(New BatchThreadArgs With {.MessageType = BatchThreadMessageType.STDOUT_DO,
                                                               .Message = line,
                                                               .PastTimes = endDate_.Subtract(startDate_)})
                End If


            End If
        Loop Until line Is Nothing

        Return analyzeStdout(Stdout)

    End Function

    ''' <summary>
    ''' Takes lines from the end backwards up to and including the last line that contains a colon,
    ''' then joins them in their original order without separators. For example, "a", "b: x", "c",
    ''' "d" gives "b: xcd". With no colon every line is joined, and no lines gives "".
    ''' </summary>
    Private Function analyzeStdout(ByVal lines As List(Of String)) As String

        ' Reverses the caller's list in place. AnalyzeRedirect does not use the list afterwards.
        lines.Reverse()

        Dim line As New List(Of String)

        For Each s As String In lines
            line.Add(s)
            If s.Contains(":") Then Exit For
        Next

        line.Reverse()

        Dim ResultMsg As String = ""
        For Each s As String In line
            ResultMsg &= s
        Next

        Return ResultMsg
    End Function

#End Region

#Region "ファイル操作系"

    ''' <summary>
    ''' CSVファイル書込 リポーズヘッダー
    ''' </summary>
    ''' <param name="RoopNo">ループ回数</param>
    ''' <param name="FileInfo">FitFileInfomation</param>
    ''' <param name="inData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteFile_CSV_Header(ByVal RoopNo As Long,
                                          ByVal FileInfo As FileInformation,
                                          ByVal BatchInfo_Fixing As BatchFixingInformation,
                                          ByVal inData() As MinMaxStrinf) As Boolean

        ' Rewrites the header file from scratch on each entry, so its totals cover all jobs run so
        ' far.
        Dim sWriteLine As String
        Dim lIndex As Integer
        Dim TimeSpan As TimeSpan
        Dim sw As StreamWriter = Nothing
        Dim Ret As Boolean = False


        Try

            'パスタイムを求める
            TimeSpan = endDate_.Subtract(startDate_)

            'テンプレートファイルから不要行(ヘッダー部分)をコピーする
            If File.Exists(opt_.m_File.CSVHeaderFile) Then
                File.Delete(opt_.m_File.CSVHeaderFile)
            End If

            sw = New StreamWriter(opt_.m_File.CSVHeaderFile, False, _Encode)

            '１行目
            sWriteLine = "Time," & Fix(TimeSpan.TotalHours).ToString & "h" & CStr(TimeSpan.Minutes) & "m"
            ' Job count and averages use RoopNo+1. For 90 minutes after RoopNo 2, the row reads
            ' "Time,1h30m,No of jobs,3,Average,30.0000,Min/job,Sec/job,1800.00".
            sWriteLine = sWriteLine & ",No of jobs," & (RoopNo + 1).ToString
            sWriteLine = sWriteLine & ",Average," & (TimeSpan.TotalMinutes / CDbl(RoopNo + 1)).ToString("F4")
            sWriteLine = sWriteLine & ",Min/job,Sec/job," & (TimeSpan.TotalSeconds / CDbl(RoopNo + 1)).ToString("F2")
            sw.WriteLine(sWriteLine)

            '２行目
            sWriteLine = "Parameters,Model,B1/K"
            ' One q column per data series, titled from FileInfo.DataTitle.
            For lIndex = 0 To FileInfo.DataCnt - 1
                sWriteLine = sWriteLine & ",q(" & FileInfo.DataTitle(lIndex) & ")"
            Next
            sWriteLine = sWriteLine & ",MSY,K"
            sw.WriteLine(sWriteLine)

            '３行目　開始
            If BatchInfo_Fixing.Fox AndAlso BatchInfo_Fixing.Logistic Then
                ' The combined label comes from BatchInfo_Fixing. The single labels come from
                ' FileInfo.Fox.
                sWriteLine = "Range (step),Fox and Logistic"
            ElseIf FileInfo.Fox Then
                sWriteLine = "Range (step),Fox"
            Else
                sWriteLine = "Range (step),Logistic"
            End If

            ' A flag of 0 means fixed and shows only the start value. Otherwise the range is
            ' shown, such as "0.1-0.9 by 0.1".
            If FileInfo.B1KFlg = 0 Then
                sWriteLine = sWriteLine & "," & opt_.B1K_Start.ToString()
            Else
                sWriteLine = sWriteLine & "," & opt_.B1K_Min.ToString() & "-" &
                                          opt_.B1K_Max.ToString() & Space(1) &
                                         "by" & Space(1) & opt_.B1K_Step.ToString
            End If

            'q

            For lIndex = 0 To FileInfo.DataFlg.Length - 1
                ' Same rule per data series, with the count appended after a further dash. For
                ' example, min 0.1, max 0.5, step 0.1 and count 5 give "0.1-0.5 by 0.1-5".
                If FileInfo.DataFlg(lIndex) = 0 Then
                    sWriteLine = sWriteLine & "," & inData(lIndex).sStart.ToString
                Else
                    sWriteLine = sWriteLine & "," & inData(lIndex).sMin.ToString & "-" &
                                                     inData(lIndex).sMax.ToString & Space(1) &
                                                     "by" & Space(1) & inData(lIndex).sStep.ToString & "-" &
                                                     inData(lIndex).lCount.ToString
                End If

            Next

            sw.WriteLine(sWriteLine)

            '４行目
            sWriteLine = "Flag (0: fixed / 1: estimate),"
            ' The label already ends in a comma, so this extra separator puts B1KFlg in the third
            ' column, under the B1/K heading of the row above.
            sWriteLine = sWriteLine & "," & FileInfo.B1KFlg.ToString

            For lIndex = 0 To FileInfo.DataFlg.Length - 1
                sWriteLine = sWriteLine & "," & FileInfo.DataFlg(lIndex).ToString
            Next

            sWriteLine = sWriteLine & "," & FileInfo.MSYFlg.ToString
            sWriteLine = sWriteLine & "," & FileInfo.KFlg.ToString
            sw.WriteLine(sWriteLine)

            Ret = True

        Catch Ex As Exception

            Call DotEsl.Core.ELog.Error(Ex, "")
            MessageBox.Show(Ex.Message & vbCrLf & "CSVファイル書込みエラー[WriteFile_CSV_Header] ", "エラー", MessageBoxButtons.OK)

        Finally

            ' Closing in Finally releases the file even when a write fails.
            If Not IsNothing(sw) Then
                sw.Close()
                sw = Nothing
            End If

        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' CSVファイル書込 リポーズヘッダー
    ''' </summary>
    ''' <param name="RoopNo">ループ回数</param>
    ''' <param name="FileInfo">FitFileInfomation</param>
    ''' <param name="BatchInfo">BatchInformation</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteFile_CSV_Data(ByVal RoopNo As Integer,
                                        ByVal FileInfo As FileInformation,
                                        ByVal BatchInfo As BatchInformation,
                                        ByVal BatchInfo_Fixing As BatchFixingInformation,
                                        ByVal FitInfo As FitFileInfomation,
                                        ByVal aspicMsg As String,
                                        ByVal IsFatal As Boolean) As Boolean

        ' Appends one result row per entry to the data CSV. The two title rows are written only
        ' when the file did not exist before, so the file keeps growing across the batch.
        Dim sWriteLine As String
        Dim lIndex As Integer
        Dim sw As StreamWriter = Nothing
        Dim Flg As Boolean
        Dim Ret As Boolean = False
        Dim Kolon_Dec As Decimal
        Dim Msy_Dec As Decimal
        Dim R_Dec As Decimal

        Try

            'テンプレートファイルから不要行(ヘッダー部分)をコピーする
            Flg = File.Exists(opt_.m_File.CSVDataFile)

            ' Opening in append mode creates the file, which is why Flg is captured before this
            ' call.
            sw = New StreamWriter(opt_.m_File.CSVDataFile, True, _Encode)

            If Not Flg Then
                '１行目
                sWriteLine = "No,Model,B1/K,q"
                ' DataCnt-1 extra commas make each q heading span DataCnt columns. With 3 series,
                ' "q" is followed by two empty cells.
                For lIndex = 0 To FileInfo.DataCnt - 2
                    sWriteLine = sWriteLine & ","
                Next
                ' MSY and K each span three columns: mini, start and max.
                sWriteLine = sWriteLine & ",MSY(1000 tons),,,K(1000 tons),,,R2"
                For lIndex = 0 To FileInfo.DataCnt - 2
                    sWriteLine = sWriteLine & ","
                Next
                sWriteLine = sWriteLine & ",q"
                For lIndex = 0 To FileInfo.DataCnt - 2
                    sWriteLine = sWriteLine & ","
                Next
                sWriteLine = sWriteLine & ",RMS,r,K,MSY,Bmsy,Fmsy,B/Bmsy,F/Fmsy,TB,note"
                sw.WriteLine(sWriteLine)

                '２行目
                sWriteLine = ",,"
                For lIndex = 0 To FileInfo.DataCnt - 1
                    sWriteLine = sWriteLine & "," & FileInfo.DataTitle(lIndex)
                Next
                sWriteLine = sWriteLine & ",mini,start,max,mini,start,max"
                For lIndex = 0 To FileInfo.DataCnt - 1
                    sWriteLine = sWriteLine & "," & FileInfo.DataTitle(lIndex)
                Next
                For lIndex = 0 To FileInfo.DataCnt - 1
                    sWriteLine = sWriteLine & "," & FileInfo.DataTitle(lIndex)
                Next
                sWriteLine = sWriteLine & ",,,(1000t),(1000t),,,,,(1000t)"
                sw.WriteLine(sWriteLine)
            End If

            '３行目　開始
            sWriteLine = (RoopNo + 1).ToString
            ' Columns follow the title rows: the one-based row number, the model, B1/K, and one
            ' start value per data series.
            sWriteLine = sWriteLine & "," & BatchInfo.mod_LogFOX
            sWriteLine = sWriteLine & "," & Get_Character_To_Number(BatchInfo.B1K_Start).ToString


            For lIndex = 0 To BatchInfo.Data_Start.Length - 1
                sWriteLine = sWriteLine & "," & BatchInfo.Data_Start(lIndex)
            Next

            ' MSY and K are divided by 1000 to match the "(1000 tons)" headings. For example,
            ' 25000 is written as 25.
            Msy_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.MSY_Min))
            Msy_Dec = Msy_Dec / 1000
            sWriteLine = sWriteLine & "," & Msy_Dec.ToString

            Msy_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.MSY_st))
            Msy_Dec = Msy_Dec / 1000
            sWriteLine = sWriteLine & "," & Msy_Dec.ToString

            Msy_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.MSY_Max))
            Msy_Dec = Msy_Dec / 1000
            sWriteLine = sWriteLine & "," & Msy_Dec.ToString


            Kolon_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.KK_Min))
            Kolon_Dec = Kolon_Dec / 1000
            sWriteLine = sWriteLine & "," & Kolon_Dec.ToString

            Kolon_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.KK_st))
            Kolon_Dec = Kolon_Dec / 1000
            sWriteLine = sWriteLine & "," & Kolon_Dec.ToString

            Kolon_Dec = CDec(Get_Character_To_Number(BatchInfo_Fixing.KK_Max))
            Kolon_Dec = Kolon_Dec / 1000
            sWriteLine = sWriteLine & "," & Kolon_Dec.ToString

            ' Writes only separators so the note column still lines up. There is one per R2 and qq
            ' element, plus nine for the columns from RMS through TB.
            If IsFatal Then
                'エラー
                For lIndex = 0 To FitInfo.R2.Length - 1
                    sWriteLine = sWriteLine & ","
                Next
                For lIndex = 0 To FitInfo.qq.Length - 1
                    sWriteLine = sWriteLine & ","
                Next
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","
                sWriteLine = sWriteLine & ","

            Else

                For lIndex = 0 To FitInfo.R2.Length - 1
                    sWriteLine = sWriteLine & "," & FitInfo.R2(lIndex)
                Next

                For lIndex = 0 To FitInfo.qq.Length - 1
                    sWriteLine = sWriteLine & "," & FitInfo.qq(lIndex)
                Next

                sWriteLine = sWriteLine & "," & FitInfo.RMS

                '2011/3/16 追加　開始
                Dim IsGrowthCheck As Boolean = BatchInfo.mod_LogFOX.Equals("logistic", StringComparison.CurrentCultureIgnoreCase)

                ' r is computed from the raw fitted MSY and K before they are scaled. For logistic
                ' it is 4·MSY/K, otherwise e·MSY/K. For example, MSY 25000 and K 100000 give 1 for
                ' logistic and about 0.6796 otherwise.
                Kolon_Dec = CDec(Get_Character_To_Number(FitInfo.KK))
                Msy_Dec = CDec(Get_Character_To_Number(FitInfo.MSY))

                'r
                If IsGrowthCheck Then
                    R_Dec = (4 * Msy_Dec) / Kolon_Dec

                Else
                    '11/7/1項目訂正
                    R_Dec = CDec(Math.Exp(1) * CDbl(Msy_Dec) / CDbl(Kolon_Dec))
                    '11/7/1項目訂正
                End If
                '2011/3/16 追加　終了
                sWriteLine = sWriteLine & "," & R_Dec.ToString

                'K
                Kolon_Dec = CDec(Get_Character_To_Number(FitInfo.KK))
                ' K and MSY are re-read and written in thousands after r has been computed from
                ' the unscaled values.
                Kolon_Dec = Kolon_Dec / 1000
                sWriteLine = sWriteLine & "," & Kolon_Dec.ToString

                'MSY
                Msy_Dec = CDec(Get_Character_To_Number(FitInfo.MSY))
                Msy_Dec = Msy_Dec / 1000
                sWriteLine = sWriteLine & "," & Msy_Dec.ToString

                sWriteLine = sWriteLine & "," & FitInfo.Bmsy
                sWriteLine = sWriteLine & "," & FitInfo.Fmsy
                sWriteLine = sWriteLine & "," & FitInfo.BBmsy
                sWriteLine = sWriteLine & "," & FitInfo.FFmsy

                '2011/3/18 TB 書換え　開始
                Kolon_Dec = CDec(Get_Character_To_Number(FitInfo.TB(0)))
                ' Only the first TB element is written, in thousands.
                Kolon_Dec = Kolon_Dec / 1000
                sWriteLine = sWriteLine & "," & Kolon_Dec.ToString
                '2011/3/18 TB 書換え　終了

            End If

            ' aspic's output tail goes last, in the note column.
            sWriteLine = sWriteLine & "," & aspicMsg

            sw.WriteLine(sWriteLine)

            Ret = True

        Catch Ex As Exception

            Call DotEsl.Core.ELog.Error(Ex, "")
            MessageBox.Show(Ex.Message & vbCrLf & "CSVファイル書込みエラー[WriteFile_CSV_Data] ", "エラー", MessageBoxButtons.OK)

        Finally

            If Not IsNothing(sw) Then
                sw.Close()
                sw = Nothing
            End If

        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' CSVファイル書込
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteFile_CSV() As Boolean

        ' Rebuilds the final CSV on each entry by copying the whole header file, then one blank
        ' line, then every data row accumulated so far.
        Dim sWriteLine As String
        Dim sr As StreamReader = Nothing
        Dim sw As StreamWriter = Nothing
        Dim Ret As Boolean = False

        Try

            'テンプレートファイルから不要行(ヘッダー部分)をコピーする
            If File.Exists(opt_.m_File.CSVFileName) Then File.Delete(opt_.m_File.CSVFileName)


            ' Requires the header file written just before by WriteFile_CSV_Header.
            sr = New StreamReader(opt_.m_File.CSVHeaderFile, _Encode)    'コピー元ファイル
            sw = New StreamWriter(opt_.m_File.CSVFileName, False, _Encode)   'コピー先ファイル

            'ヘッダーコピー
            Do While (sr.Peek() <> -1)
                sWriteLine = sr.ReadLine    '一行読込
                sw.WriteLine(sWriteLine)  '一行書込
            Loop
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If

            '空行を１行書く
            sWriteLine = ""
            ' Blank line separating the header block from the data block.
            sw.WriteLine(sWriteLine)

            'データ部分をコピーする
            sr = New StreamReader(opt_.m_File.CSVDataFile, _Encode)

            Do While (sr.Peek() <> -1)
                sWriteLine = sr.ReadLine    '一行読込
                sw.WriteLine(sWriteLine)  '一行書込
            Loop

            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If

        Catch ex As Exception
            Call DotEsl.Core.ELog.Error(ex, "")
            MessageBox.Show(ex.Message & vbCrLf & "CSVファイル書込みエラー[WriteFile_CSV] ", "エラー", MessageBoxButtons.OK)
        Finally


            ' Closes whichever reader or writer is still open if the copy failed partway.
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If

            If Not IsNothing(sw) Then
                sw.Close()
                sw = Nothing
            End If
        End Try

        Return Ret
    End Function

#End Region

End Class
