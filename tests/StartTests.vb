Imports BatchASPM

Public Class StartTests

    <Fact>
    Public Sub AllFilesPresentOpensTheWindow()
        ' Each test resets the files first, so deleting or rewriting index.inp in one test does
        ' not carry over into another.
        ResetFiles()
        Dim titles As String() = Nothing
        ' The callback reads both CPUE title boxes from the opened form; RunMain returning True is
        ' what marks a successful start.
        Assert.True(RunMain(Sub(f) titles = {f.txtCpue1.Text, f.txtCpue2.Text}))
        Assert.Equal({"Longline Japan", "Purse seine"}, titles)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub MissingIndexFileEndsWithMessage()
        ResetFiles()
        File.Delete(_AppPath & "index.inp")
        Assert.False(RunMain())
        Assert.Contains("起動ｴﾗｰ:index.inpﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", Messages)
    End Sub

    <Fact>
    Public Sub FourIndicesEndsWithMessage()
        ResetFiles()
        ' Writes an index count of 4, which startup rejects with the message checked below.
        File.WriteAllText(_AppPath & "index.inp", "# Number of indices" & vbLf & "4" & vbLf)
        Assert.False(RunMain())
        Assert.Contains("起動ｴﾗｰ:国別CPUE数は3候補しか対応していません。", Messages)
    End Sub

End Class
