Imports BatchASPM

''' <summary>
''' ジョブが頼るファイル読み書きとレポートの規則
''' </summary>
Public Class RuleTests

    Private Function TempFile(ByVal ParamArray lines() As String) As String
        ' Files are written with _Encode, the program's own encoding variable, and are not deleted
        ' afterwards.
        Dim p = Path.GetTempFileName()
        File.WriteAllLines(p, lines, _Encode)
        Return p
    End Function

    <Fact>
    Public Sub ControlReadersTakeTheLinesAfterTheFirstHeader()
        _ControlFile = TempFile("steepness 9", "# estimation of steepness", "3", "# steepness", "5",
                                "# First and last year", "1950", "2015", "# Number of fleets", "x")
        Dim h, y0, y1 As Integer
        ' These readers return False on success: h is 3, from the line after the first header, not
        ' 9 from the first line or 5 from after the later "# steepness".
        Assert.False(GetSteepnessValByFile(h))
        Assert.Equal(3, h)
        Assert.False(GetYearRangeValByFile(y0, y1))
        Assert.Equal({1950, 2015}, {y0, y1})
        ' A header followed by text that is not a number returns True.
        Assert.True(GetNfleetsValByFile(0))          '読めない値は失敗

        _ControlFile = TempFile("# nothing here", "1")
        ' n starts at 7 so the test can tell an untouched value from one that was read.
        Dim n As Integer = 7
        Assert.False(GetNfleetsValByFile(n))          'ヘッダーがなければ値はそのまま
        Assert.Equal(7, n)
    End Sub

    <Fact>
    Public Sub ReadFileInpTakesTheLabelledValues()
        Dim info As New FileInformation, mm As New FromToDtart, inData() As MinMaxStrinf = Nothing
        Assert.True(ReadFile_Inp(TempFile(
            "FOX  See notes at end of this file",
            """Before count""",
            "2 Number of fisheries (data series)",
            "0.5 B1/K (starting guess, usually 0 to 1)",
            "1.0E-03 2.0E-03 q (starting guesses -- 1 per data series)",
            "0 1 1 1 0 Estimate flags",
            "5.0E+02  5.0E+05  Min and max constraints -- MSY",
            """Series A""", """Series B""", """Series C"""), info, mm, inData))
        Assert.True(info.Fox)
        Assert.False(info.Logistic)
        ' DataCnt 2 from the count line caps the titles, so Series C is dropped, and the quoted
        ' line before the count is not taken as a title.
        Assert.Equal({"Series A", "Series B"}, info.DataTitle)
        Assert.Equal("0.5", mm.sB1k.sStart)
        Assert.Equal({"1.0E-03", "2.0E-03"}, mm.sData.Select(Function(d) d.sStart))
        Assert.Equal({"5.0E+02", "5.0E+05"}, {mm.sMSY.sMin, mm.sMSY.sMax})
        ' The flags "0 1 1 1 0" map in order to B1/K, MSY, K and then one per series: B1/K 0, MSY
        ' 1, K 1, series {1, 0}.
        Assert.Equal({0, 1, 1}, {info.B1KFlg, info.MSYFlg, info.KFlg})
        Assert.Equal({1, 0}, info.DataFlg)
        ' inData gets one entry per counted series, which btnStart_Click relies on.
        Assert.Equal(2, inData.Length)

        '系列数の行より前の q 行は読めない
        Messages.Clear()
        ' The q line comes before the series count, so the read fails with an error box, which
        ' WithMessages closes and records.
        Assert.False(WithMessages(Function() ReadFile_Inp(TempFile("1.0E-03 q (starting guesses -- 1 per data series)",
                                                                    "1 Number of fisheries (data series)"),
                                                           New FileInformation, New FromToDtart, Nothing)))
        Assert.Contains(Messages, Function(m) m.StartsWith("エラー:"))
    End Sub

    <Fact>
    Public Sub WriteFileRewritesOnlyLabelledLines()
        Dim inFile = TempFile("# First and last year", "LOGISTIC  See notes at end of this file",
                              "0.8 B1/K (starting guess, usually 0 to 1)", "2.0E+04 MSY (starting guess)",
                              "2.0E+05 K (carrying capacity) (starting guess)",
                              "1.0E-04 5.0E-05 q (starting guesses -- 1 per data series)",
                              "1.0E+03  1.0E+06  Min and max constraints -- MSY",
                              "1.0E+04  1.0E+07  Min and max constraints -- K", "1990 1.5 6000")
        Dim outFile = inFile & ".out"
        Dim info As New BatchInformation With {.mod_LogFOX = "FOX", .B1K_Start = "0.6", .Data_Start = {"0.1", "0.2"}}
        Dim fix As New BatchFixingInformation With {.MSY_st = "3", .MSY_Min = "1", .MSY_Max = "9", .KK_st = "30", .KK_Min = "10", .KK_Max = "90"}
        ' Only lines with a known label change: the model word, the starting guesses, the q list
        ' and the MSY and K limits, which keep the two spaces between them.
        Assert.True(WriteFile(inFile, outFile, info, fix))
        Assert.Equal({"# First and last year", "FOX  See notes at end of this file",
                      "0.6 B1/K (starting guess, usually 0 to 1)", "3 MSY (starting guess)",
                      "30 K (carrying capacity) (starting guess)",
                      "0.1 0.2 q (starting guesses -- 1 per data series)",
                      "1  9  Min and max constraints -- MSY",
                      "10  90  Min and max constraints -- K", "1990 1.5 6000"}, File.ReadAllLines(inFile, _Encode))
        ' After success, the rewritten text sits in the first path and the second path does not
        ' exist.
        Assert.False(File.Exists(outFile))
        ' A missing input file gives False.
        Assert.False(WriteFile(inFile & ".none", outFile, info, fix))
    End Sub

    <Fact>
    Public Sub ReadFileFitTakesValuesPerSeriesUntilResults()
        Dim info As New FileInformation With {.DataCnt = 2}
        info.Initialization()
        info.DataTitle(0) = "Series A"
        info.DataTitle(1) = "Series B"
        Dim fit As FitFileInfomation
        Assert.True(WithMessages(Function() ReadFile_FIT(TempFile(
            " Loss(2)  Series B  2.0  0.82", " Loss(1)  Series A  1.0  0.91",
            " TOTAL OBJECTIVE FUNCTION:  3.0", " Maximum population size  K  1.0E+05",
            "q(2)  Series B  2.0E-03", "q(1)  Series A  1.0E-03",
            " Maximum sustainable yield  MSY  9.9E+09",
            "MANAGEMENT and DERIVED PARAMETER ESTIMATES",
            " Maximum sustainable yield  MSY  2.0E+04", " Stock biomass giving MSY  Bmsy  5.0E+04",
            " Fishing mortality rate at MSY  Fmsy  0.4", "B./Bmsy  ratio  1.1", "F./Fmsy  ratio  0.9",
            "ESTIMATED POPULATION TRAJECTORY", "1  2000  0.1  100", "2  2001  0.1  200", "3  2002  0.1  300", "4  2003  -",
            "RESULTS FOR DATA SERIES", "4  2003  0.1  400", " Maximum sustainable yield  MSY  1.0"), info, fit)))
        ' Values are placed by the series number in Loss(n) and q(n), not by line order, so Series
        ' A's 0.91 comes first although its line is second.
        Assert.Equal({"0.91", "0.82"}, fit.R2)
        Assert.Equal({"1.0E-03", "2.0E-03"}, fit.qq)
        ' MSY is 2.0E+04 from the first MSY line after the MANAGEMENT header; the 9.9E+09 before
        ' that header and the 1.0 at the end are not taken.
        Assert.Equal({"3.0", "1.0E+05", "2.0E+04", "5.0E+04", "0.4", "1.1", "0.9"},
                     {fit.RMS, fit.KK, fit.MSY, fit.Bmsy, fit.Fmsy, fit.BBmsy, fit.FFmsy})
        ' The 400 after the RESULTS FOR DATA SERIES line is not taken into TB.
        Assert.Equal({"200", "300"}, fit.TB)

        Assert.False(ReadFile_FIT(TempFile() & ".none", info, fit))
        Assert.Equal({2, 2, 2}, {fit.R2.Length, fit.qq.Length, fit.TB.Length})
    End Sub

    <Fact>
    Public Sub NumbersAndFieldsAreParsed()
        ' A Fortran d exponent is read like E, so 1.5d3 is 1500.
        Assert.Equal(1500.0, Get_Character_To_Number("1.5d3"))
        Assert.Equal(0.5, Get_Character_To_Number("5.0E-1"))
        Assert.Equal(0.0, Get_Character_To_Number(Nothing))
        ' Output has one digit before the point, at least one after it and an unpadded d exponent:
        ' 2000 gives 2.0d3 and 0.25 gives 2.5d-1.
        Assert.Equal({"2.5d3", "2.0d3", "2.5d-1", "5.0d-1"}, {2500D, 2000D, 0.25D, 0.5D}.Select(AddressOf Get_Number_To_Character))
        Dim fields() As String = Nothing
        Assert.Equal(1, Get_Character_Division("  Maximum sustainable yield   1.2E+03 ", fields))
        ' Leading blanks are dropped and the last field is split off, and the run of blanks before
        ' it shrinks to one trailing space on the label.
        Assert.Equal({"Maximum sustainable yield ", "1.2E+03"}, fields)
    End Sub

    <Fact>
    Public Sub ReportHasHeaderBlockAndFoxRow()
        ResetFiles()
        ' Switching to FOX and fixing the second series (last flag 0) still gives a single set,
        ' since no panel is checked.
        ReplaceInControl("LOGISTIC  See notes", "FOX  See notes")
        ReplaceInControl("1 1 1 1 1 Estimate flags", "1 1 1 1 0 Estimate flags")
        Assert.True(RunMain(AddressOf RunBatch))
        Dim lines = ReportLines().Select(Function(l) String.Join(",", l)).ToArray()
        Assert.Matches("^Time,0h0m,No of jobs,1,Average,\d+\.\d{4},Min/job,Sec/job,\d+\.\d{2}$", lines(0))
        Assert.Equal("Parameters,Model,B1/K,q(Longline Japan),q(Purse seine),MSY,K", lines(1))
        Assert.Equal("Range (step),Fox,0.8-0.8 by 0,1.0E-04-1.0E-04 by 0-1,5.0E-05", lines(2))
        ' The flag row lists B1/K, each series, MSY and K, so the control flags "1 1 1 1 0" (B1/K,
        ' MSY, K, series 1, series 2) show as 1,1,0,1,1.
        Assert.Equal("Flag (0: fixed / 1: estimate),,1,1,0,1,1", lines(3))
        Dim row = DataRows().Single()
        Assert.Equal({"FOX", "0.8", "1.0E-04", "5.0E-05", "1", "20", "1000", "10", "200", "10000"}, row.Skip(1).Take(10))
        ' MSY 20 and K 200 give e × 20 / 200 = e / 10 under Fox.
        Assert.Equal(Math.E / 10, CDbl(row(16)), 12)        'r = e・MSY/K
        Assert.Equal({"200", "20"}, {row(17), row(18)})     '千トン単位
        ' The last cell holds the final line of the model's standard output.
        Assert.Equal("Normal convergence: control.fit written", row(24))
    End Sub

    <Fact>
    Public Sub SetWithoutFitGetsEmptyResultCells()
        ResetFiles()
        ' With K at 0, the model exits with an error before writing a fit.
        ReplaceInControl("2.0E+05 K (carrying", "0 K (carrying")
        ' A leftover fit with an objective of 9.9 is planted to show that the report does not take
        ' results from an earlier run.
        File.WriteAllText(_AppPath & "control.fit", " TOTAL OBJECTIVE FUNCTION:  9.9")    '前回の fit
        Assert.True(RunMain(AddressOf RunBatch))
        Dim row = DataRows().Single()
        Assert.Equal(25, row.Length)
        ' The row keeps all 25 cells, and the 13 result cells stay empty rather than being filled
        ' from the old fit.
        Assert.All(row.Skip(11).Take(13), Sub(c As String) Assert.Equal("", c))
        Assert.StartsWith("Error:", row(24))
    End Sub

End Class
