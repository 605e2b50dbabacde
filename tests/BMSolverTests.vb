Imports BMSolverF

''' <summary>BMSolverF's own jobs (data entry and calculation) from its menu, and the rules they rest on.</summary>
Public Class BMSolverFTests
    Private Menu As BMSolFMenu
    Private Dir As String
    ' -2, 4 and 1 on the three diagonals, solution 1 to 5.
    Private Const Rows5 = "1,0,4,1,6|2,-2,4,1,9|3,-2,4,1,12|4,-2,4,1,15|5,-2,4,0,12"

    ''' <summary>
    ''' Each test gets a new menu and its own folder, and the shared DirOpen, Fm and KdataChange are
    ''' reset, so no test depends on another.
    ''' </summary>
    <SetUp> Sub Start()
        Menu = New BMSolFMenu
        Menu.Show()
        Dir = NewDir()
        DirOpen = Dir : Fm = "" : KdataChange = 0
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub DataEntry_BandEnteredInTheGridIsStoredByDiagonal_SavedAndLoadsBack()
        N = 0 : Mhalf = 0 : Tk = Nothing
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of SolvFDat1)()
        d1.TextBox1.Text = "band"
        d1.TextBox2.Text = "5"
        d1.TextBox3.Text = "2"
        d1.Button1.PerformClick()
        Dim grid = Open(Of SolvFDat2)().DataGrid1
        Assert.That({grid(3, 0).Value, grid(1, 2).Value}, [Is].EqualTo({"*", "*"}))
        For Each r In Rows5.Split("|"c)
            Dim v = r.Split(","c), i = CInt(v(0))
            ' Row 1 has no entry to its left and row 5 none to its right, so those cells are
            ' skipped; Rows5 gives 0 for them.
            If i > 1 Then Enter(grid, i - 1, i - 1, v(1))
            Enter(grid, i, i - 1, v(2))
            If i < 5 Then Enter(grid, i + 1, i - 1, v(3))
            Enter(grid, 6, i - 1, v(4))
        Next
        Open(Of SolvFDat2)().Button1.PerformClick()
        Assert.That({Tk(2, 1), Tk(2, 2), Tk(2, 3), Tf(2)}, [Is].EqualTo({-2, 4, 1, 9}))
        Dim f = Path.Combine(Dir, "band.dat")
        Run(Sub() Open(Of SolvFDat1)().Button3.PerformClick(), "Yes", f)
        ' A KdataChange of 0 after this shows the save went through.
        Assert.That(KdataChange, [Is].EqualTo(0))

        ' N and Tk are cleared so that the values checked next can only have come from the file.
        N = 0 : Tk = Nothing
        Run(Sub() Menu.MenuFile0.PerformClick(), f)
        Assert.That({N, Mhalf, Tk(5, 1), Tf(5)}, [Is].EqualTo({5, 2, -2, 12}))
    End Sub

    <Test> Sub Dat2_PastesTwoLfRowsIntoTwoRows_UndoPutsTheOldValuesBack()
        N = 0 : Mhalf = 0 : Tk = Nothing
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of SolvFDat1)()
        d1.TextBox2.Text = "3"
        d1.TextBox3.Text = "3"
        d1.Button1.PerformClick()
        Dim d2 = Open(Of SolvFDat2)()
        Enter(d2.DataGrid1, 1, 2, "7")
        ' The paste starts at this cell. Its two lines fill rows 0 and 1 in columns 1 and 2, so
        ' the 7 entered in row 2 is outside the paste.
        d2.DataGrid1.CurrentCell = d2.DataGrid1(1, 0)
        ' As a spreadsheet copies it, the block ends in a line break; the row below keeps its value.
        Clipboard.SetText("4" & vbTab & "1" & vbLf & "-2" & vbTab & "4" & vbLf)
        d2.Button4.PerformClick()
        Assert.That({Tk(1, 3), Tk(1, 4), Tk(2, 2), Tk(2, 3), Tk(3, 1)}, [Is].EqualTo({4, 1, -2, 4, 7}))
        ' The trailing line break must not add a fourth row.
        Assert.That(d2.DataGrid1.RowCount, [Is].EqualTo(3))
        d2.Button5.PerformClick()
        ' The pasted cells were empty before, so undo puts back 0, and the 7 outside the paste is
        ' not touched.
        Assert.That({Tk(1, 3), Tk(1, 4), Tk(2, 2), Tk(2, 3), Tk(3, 1)}, [Is].EqualTo({0, 0, 0, 0, 7}))
    End Sub

    <Test> Sub Calc_SolvesAndReports_BadFilesAreReported()
        Dim f = Path.Combine(Dir, "band.dat"), rep = Path.Combine(Dir, "band.rep")
        ' Each "|" becomes a line break, so the header lines come first, followed by one line per
        ' row of Rows5.
        File.WriteAllText(f, "プログラム名,BMSolverF|t|n,5|m,2|h|h|".Replace("|", vbLf) & Rows5.Replace("|", vbLf))
        Calc(f)
        Assert.That(Seen.Last(), Does.StartWith("計算確認|計算が終了しました。"))
        ' Rows5 checks out: row 1 gives 4·1 + 1·2 = 6, and row 2 gives −2·1 + 4·2 + 1·3 = 9.
        Assert.That(Rows(rep, "変数番号、   解").Select(Function(r) r(1)), [Is].EqualTo({1, 2, 3, 4, 5}).Within(0.0001))
        ' A report in a folder that no one may write to is reported.
        Calc(f, "/proc/band.rep")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))

        ' A missing file fails the open check, so the first of the two file messages appears.
        Calc(Path.Combine(Dir, "none.dat"))
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|入力データファイルが開けません！"))
        ' This file exists, so the open check passes, but it ends before the rows, so reading
        ' fails and the second message appears.
        File.WriteAllText(f, "プログラム名,BMSolverF" & vbLf & "t" & vbLf & "n,5" & vbLf)
        Calc(f)
        Assert.That(Seen.Last(), [Is].EqualTo("ファイルエラー|入力データファイルを読み込めません！"))
    End Sub

    ''' <summary>計算の実行 after data was loaded: the Calc form proposes the report beside it, named after it, and a given report replaces it.</summary>
    Private Sub Calc(data As String, Optional report As String = Nothing)
        Fm = data
        Menu.MenuCal.PerformClick()
        Dim c = Open(Of SolvFCalc)()
        Assert.That(c.TextBox2.Text, [Is].EqualTo(Path.ChangeExtension(data, ".rep")))
        If report IsNot Nothing Then c.TextBox2.Text = report
        Run(Sub() c.Button1.PerformClick())
    End Sub

    <Test> Sub SolverFull_SolvesAWiderBand_StopsOnAZeroPivot()
        ' Row 0 and column 0 are unused; the diagonal is in column 3, with two entries on each
        ' side. Every row's entries add up to its b, for example 2 + 1 + 7 + 1 = 11 in row 3, so
        ' all ones is the solution.
        Dim a(,) As Double = {{0, 0, 0, 0, 0, 0}, {0, 0, 0, 5, 1, 2}, {0, 0, 1, 6, 1, 1}, {0, 2, 1, 7, 1, 0}, {0, 3, 1, 8, 0, 0}}
        Dim b() As Double = {0, 8, 9, 11, 12}, kh As Integer
        SolverFull(kh, 3, 4, a, b)
        Assert.That(kh, [Is].EqualTo(0))
        Assert.That(b.Skip(1), [Is].EqualTo({1, 1, 1, 1}).Within(0.000001))

        ' The first row's diagonal entry is 0, so the solve stops at the first pivot with kh = −1
        ' and a message.
        a = {{0, 0, 0, 0}, {0, 0, 0, 1}, {0, 1, 2, 0}}
        Run(Sub() SolverFull(kh, 2, 2, a, {0, 1, 1}))
        Assert.That(kh, [Is].EqualTo(-1))
        Assert.That(Seen.Last(), Does.StartWith("計算エラー|pivotvalue=0 AT k= 1"))
    End Sub
End Class

''' <summary>BMSolverH's own job (calculation) from its menu, and the solver it rests on.</summary>
Public Class BMSolverHTests
    Private Menu As BMSolverH.BMSolHMenu
    Private Dir As String

    <SetUp> Sub Start()
        Menu = New BMSolverH.BMSolHMenu
        Menu.Show()
        Dir = NewDir()
        ' Only BMSolverF is imported, so BMSolverH's members are written with their full names.
        BMSolverH.SolvHCom.DirOpen = Dir : BMSolverH.SolvHCom.KdataChange = 0
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub Calc_SolvesAndReports_BadFilesAreReported()
        Dim f = Path.Combine(Dir, "half.dat"), rep = Path.Combine(Dir, "half.rep")
        ' Each row gives its diagonal 2, the −1 to its right and the right-hand side, with the −1
        ' mirrored to the left. Row 2 is −1 + 2 − 1 = 0, so all ones is the solution.
        File.WriteAllText(f, "プログラム名,BMSolverH|t|n,5|m,2|h|h|1,2,-1,1|2,2,-1,0|3,2,-1,0|4,2,-1,0|5,2,0,1".Replace("|", vbLf))
        Calc(f)
        Assert.That(Seen.Last(), Does.StartWith("計算確認|計算が終了しました。"))
        Assert.That(Rows(rep, "変数番号、   解").Select(Function(r) r(1)), [Is].EqualTo({1, 1, 1, 1, 1}).Within(0.0001))
        ' A report in a folder that no one may write to is reported.
        Calc(f, "/proc/half.rep")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))

        Calc(Path.Combine(Dir, "none.dat"))
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|入力データファイルが開けません！"))
        File.WriteAllText(f, "プログラム名,BMSolverH" & vbLf & "t" & vbLf & "n,5" & vbLf)
        Calc(f)
        Assert.That(Seen.Last(), [Is].EqualTo("ファイルエラー|入力データファイルを読み込めません！"))
    End Sub

    ''' <summary>計算の実行 after data was loaded: the Calc form proposes the report beside it, named after it, and a given report replaces it.</summary>
    Private Sub Calc(data As String, Optional report As String = Nothing)
        BMSolverH.SolvHCom.Fm = data
        Menu.MenuCal.PerformClick()
        Dim c = Open(Of BMSolverH.SolvHCalc)()
        Assert.That(c.TextBox2.Text, [Is].EqualTo(Path.ChangeExtension(data, ".rep")))
        If report IsNot Nothing Then c.TextBox2.Text = report
        Run(Sub() c.Button1.PerformClick())
    End Sub

    <Test> Sub SolverHalf_SolvesAWiderBand_StopsOnAZeroPivot()
        ' 4, -1 and 0.5 on the diagonal and the two above it, mirrored below.
        Dim a(,) As Double = {{0, 0, 0, 0}, {0, 4, -1, 0.5}, {0, 4, -1, 0.5}, {0, 4, -1, 0.5}, {0, 4, -1, 0}, {0, 4, 0, 0}}
        ' Each b is its row's full sum, mirrored entries included: row 3 gives 0.5 − 1 + 4 − 1 +
        ' 0.5 = 3.
        Dim b() As Double = {0, 3.5, 2.5, 3, 2.5, 3.5}, kh As Integer
        BMSolverH.SolvHCom.SolverHalf(kh, 3, 5, a, b)
        Assert.That(kh, [Is].EqualTo(0))
        Assert.That(b.Skip(1), [Is].EqualTo({1, 1, 1, 1, 1}).Within(0.000001))

        ' The first diagonal entry is 0, so the solve stops at k = 1.
        a = {{0, 0, 0}, {0, 0, 1}, {0, 2, 0}}
        Run(Sub() BMSolverH.SolvHCom.SolverHalf(kh, 2, 2, a, {0, 1, 1}))
        Assert.That(kh, [Is].EqualTo(-1))
        Assert.That(Seen.Last(), Does.StartWith("計算エラー|pivotvalue=0 AT k= 1"))
    End Sub
End Class
