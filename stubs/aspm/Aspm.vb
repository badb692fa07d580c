' aspm.exe の代替 (スタンドイン): 本物のモデルプログラムは入手できないため、BatchASPM が読む
' fit ファイルを control ファイルの値から計算して書く簡易な余剰生産モデル。
' 使い方: aspm.exe <control ファイル>  → カレントフォルダに <名前>.fit を書き、標準出力に経過を出す。
Imports System.Globalization
Imports System.IO

Module Aspm

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    Function Main(ByVal args() As String) As Integer

        If args.Length = 0 OrElse Not File.Exists(args(0)) Then
            Console.WriteLine("Error: control file not found")
            Return 1
        End If

        '--- control ファイル読込 (ラベル行と系列データ: 年 CPUE 漁獲量)
        Dim model As String = "LOGISTIC"
        Dim b1k, msy, kk As Double
        Dim titles As New List(Of String)
        Dim data As New List(Of List(Of Double()))
        For Each line As String In File.ReadAllLines(args(0), Enc)
            Dim tok() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If line.StartsWith("""") Then
                titles.Add(line.Split(""""c)(1))
                data.Add(New List(Of Double()))
            ElseIf line.Contains("See notes at end of this file") Then
                model = tok(0).ToUpper
            ElseIf line.Contains("B1/K (starting guess") Then
                b1k = Num(tok(0))
            ElseIf line.Contains("MSY (starting guess)") Then
                msy = Num(tok(0))
            ElseIf line.Contains("K (carrying capacity) (starting guess)") Then
                kk = Num(tok(0))
            ElseIf data.Count > 0 AndAlso tok.Length = 3 Then
                data(data.Count - 1).Add({Num(tok(0)), Num(tok(1)), Num(tok(2))})
            End If
        Next

        Dim name As String = Path.GetFileNameWithoutExtension(args(0))
        Console.WriteLine("ASPM stand-in  control file " & Path.GetFileName(args(0)))
        If kk <= 0 OrElse msy <= 0 OrElse b1k <= 0 OrElse data.Count = 0 OrElse data.Any(Function(s) s.Count = 0) Then
            Console.WriteLine("Error: K  MSY  B1/K and data series are required")
            Return 1
        End If

        '--- 余剰生産モデル (ロジスティック: r = 4 MSY/K  Fox: r = e MSY/K)
        Dim fox As Boolean = (model = "FOX")
        Dim r As Double = If(fox, Math.E, 4.0) * msy / kk
        Dim bmsy As Double = If(fox, kk / Math.E, kk / 2)
        Dim fmsy As Double = msy / bmsy
        Dim y0 As Integer = CInt(data.Min(Function(s) s.Min(Function(d) d(0))))
        Dim y1 As Integer = CInt(data.Max(Function(s) s.Max(Function(d) d(0))))
        Dim n As Integer = y1 - y0 + 1
        Dim catches(n - 1) As Double
        For Each s In data
            For Each d In s
                catches(CInt(d(0)) - y0) += d(2)
            Next
        Next
        Dim B(n) As Double                  '年初の資源量 (B(n) は最終年末)
        B(0) = b1k * kk
        For t As Integer = 0 To n - 1
            Dim surplus As Double = If(fox, r * B(t) * Math.Log(kk / B(t)), r * B(t) * (1 - B(t) / kk))
            B(t + 1) = Math.Max(B(t) + surplus - catches(t), kk * 0.000001)
        Next

        '--- 系列ごとの q (対数残差の平均)・損失・R2
        Dim q(titles.Count - 1), loss(titles.Count - 1), r2(titles.Count - 1) As Double
        For i As Integer = 0 To titles.Count - 1
            Dim obs = data(i).Where(Function(d) d(1) > 0).ToList()
            Dim bt = obs.Select(Function(d) B(CInt(d(0)) - y0)).ToList()
            q(i) = Math.Exp(Enumerable.Range(0, obs.Count).Average(Function(j) Math.Log(obs(j)(1) / bt(j))))
            Dim qi As Double = q(i)
            loss(i) = Enumerable.Range(0, obs.Count).Sum(Function(j) (Math.Log(obs(j)(1)) - Math.Log(qi * bt(j))) ^ 2)
            r2(i) = Correlation(obs.Select(Function(d) d(1)).ToList(), bt) ^ 2
        Next

        '--- fit ファイル
        Using sw As New StreamWriter(name & ".fit", False, Enc)
            sw.WriteLine("ASPM stand-in results  model " & model)
            sw.WriteLine()
            For i As Integer = 0 To titles.Count - 1
                sw.WriteLine(" Loss(" & (i + 1) & ")   " & titles(i) & "   " & E(loss(i)) & "   " & r2(i).ToString("0.000", Inv))
            Next
            sw.WriteLine(" TOTAL OBJECTIVE FUNCTION:   " & E(loss.Sum()))
            sw.WriteLine()
            sw.WriteLine(" Maximum population size   K   " & E(kk))
            For i As Integer = 0 To titles.Count - 1
                sw.WriteLine("q(" & (i + 1) & ")   " & titles(i) & "   " & E(q(i)))
            Next
            sw.WriteLine()
            sw.WriteLine("MANAGEMENT and DERIVED PARAMETER ESTIMATES")
            sw.WriteLine(" Maximum sustainable yield   MSY   " & E(msy))
            sw.WriteLine(" Stock biomass giving MSY   Bmsy   " & E(bmsy))
            sw.WriteLine(" Fishing mortality rate at MSY   Fmsy   " & E(fmsy))
            sw.WriteLine("B./Bmsy   Ratio of B(" & (y1 + 1) & ") to Bmsy   " & E(B(n) / bmsy))
            sw.WriteLine("F./Fmsy   Ratio of F(" & y1 & ") to Fmsy   " & E(catches(n - 1) / B(n - 1) / fmsy))
            sw.WriteLine()
            sw.WriteLine("ESTIMATED POPULATION TRAJECTORY")
            sw.WriteLine("Obs Year F-mort Total-biomass Catch")
            For t As Integer = 0 To n - 1
                sw.WriteLine((t + 1) & "   " & (y0 + t) & "   " & E(catches(t) / B(t)) & "   " & E(B(t)) & "   " & E(catches(t)))
            Next
            sw.WriteLine((n + 1) & "   " & (y1 + 1) & "   -   " & E(B(n)) & "   -")
            sw.WriteLine()
            sw.WriteLine("RESULTS FOR DATA SERIES")
            For i As Integer = 0 To titles.Count - 1
                sw.WriteLine("Series " & (i + 1) & "   " & titles(i))
                For Each d In data(i)
                    sw.WriteLine(CInt(d(0)) & "   " & E(d(1)) & "   " & E(q(i) * B(CInt(d(0)) - y0)))
                Next
            Next
        End Using

        Console.WriteLine("Model " & model & "   r = " & E(r) & "   years " & y0 & "-" & y1)
        Console.WriteLine("Objective function " & E(loss.Sum()))
        Console.WriteLine("Normal convergence: " & name & ".fit written")
        Return 0

    End Function

    ''' <summary>数値 (Fortran の d 指数も可)</summary>
    Private Function Num(ByVal s As String) As Double
        Return Double.Parse(s.Replace("d", "E").Replace("D", "E"), Inv)
    End Function

    Private Function E(ByVal v As Double) As String
        Return v.ToString("0.0000E+00", Inv)
    End Function

    ''' <summary>相関係数</summary>
    Private Function Correlation(ByVal x As List(Of Double), ByVal y As List(Of Double)) As Double
        Dim mx As Double = x.Average(), my As Double = y.Average()
        Dim sxy As Double = 0, sxx As Double = 0, syy As Double = 0
        For j As Integer = 0 To x.Count - 1
            sxy += (x(j) - mx) * (y(j) - my)
            sxx += (x(j) - mx) ^ 2
            syy += (y(j) - my) ^ 2
        Next
        Return If(sxx * syy > 0, sxy / Math.Sqrt(sxx * syy), 0)
    End Function

End Module
