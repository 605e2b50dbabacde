Imports OrdDiffEqua

''' <summary>OrdDiffEqua's own jobs (data entry and calculation) from its menu, and the rules they rest on.</summary>
Public Class OrdDiffTests
    ''' <summary>
    ''' A fresh menu for each test, shown so that the forms it opens appear in
    ''' Application.OpenForms.
    ''' </summary>
    Private Menu As OrdDiffMenu
    Private Dir As String

    <SetUp> Sub Start()
        Menu = New OrdDiffMenu
        Menu.Show()
        Dir = NewDir()
        ' Globals outlive a test, so the dialog folder, Fm and the change flag are reset.
        DirOpen = Dir : Fm = "" : KdataChange = 0
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub DataEntry_BothCoefficientStagesAreSavedAndLoadBack()
        ' Cleared so that the entry forms start empty.
        N = 0 : A = Nothing
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of OrdDiffDat1)()
        d1.TextBox1.Text = "grow"
        d1.TextBox2.Text = "1"
        d1.Button1.PerformClick()
        Dim d2 = Open(Of OrdDiffDat2)()
        ' Dat2 takes the coefficients in two stages on the same grid: the first Button1 keeps 0.5,
        ' which is read back as A(1), and the second stage's 1 is read back as B(1).
        Enter(d2.DataGrid1, 1, 1, "0.5")
        d2.Button1.PerformClick()
        Enter(d2.DataGrid1, 1, 1, "1")
        d2.Button1.PerformClick()
        Assert.That(KdataChange, [Is].EqualTo(1))
        Dim f = Path.Combine(Dir, "grow.dat")
        Run(Sub() Open(Of OrdDiffDat1)().Button3.PerformClick(), "Yes", f)
        Assert.That(KdataChange, [Is].EqualTo(0))

        ' N, A and B are reset so that the load alone must refill what is asserted.
        N = 0 : A = Nothing : B = New Single(2) {}
        Run(Sub() Menu.MenuFile0.PerformClick(), f)
        Assert.That({N, A(1), B(1)}, [Is].EqualTo({1, 0.5, 1}))
    End Sub

    <Test> Sub Dat2_PastesTwoLfRowsIntoTwoRows_UndoPutsTheOldValuesBack()
        N = 0 : A = Nothing : B = New Single(2) {}
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of OrdDiffDat1)()
        ' Degree 2 gives three grid rows, 0 to 2, and three values in A.
        d1.TextBox2.Text = "2"
        d1.Button1.PerformClick()
        Dim d2 = Open(Of OrdDiffDat2)()
        Enter(d2.DataGrid1, 1, 2, "5")
        d2.DataGrid1.CurrentCell = d2.DataGrid1(1, 0)
        ' As a spreadsheet copies it, the block ends in a line break; the row below keeps its value.
        Clipboard.SetText("3" & vbLf & "4" & vbLf)
        ' The trailing LF adds no third row: 3 and 4 fill rows 0 and 1 and row 2 keeps 5, so A =
        ' {3,4,5}.
        d2.Button4.PerformClick()
        Assert.That(A, [Is].EqualTo({3, 4, 5}))
        Assert.That(d2.DataGrid1.RowCount, [Is].EqualTo(3))
        ' Undo restores the zeros that rows 0 and 1 held before the paste.
        d2.Button5.PerformClick()
        Assert.That(A, [Is].EqualTo({0, 0, 5}))

        ' The a stage's undo does not reach the b stage.
        d2.Button1.PerformClick()
        ' Undo in the second stage doesn't bring back the first stage's values, so B keeps its
        ' zeros.
        d2.Button5.PerformClick()
        Assert.That(B, [Is].EqualTo({0, 0, 0}))
    End Sub

    <Test> Sub Calc_IntegratesAndReports_BadFilesAreReported()
        Dim f = Path.Combine(Dir, "grow.dat"), rep = Path.Combine(Dir, "grow.rep")
        ' Order 0 with b1 = 1 and every other coefficient 0; from Y = 1 at X = 0, the expected
        ' values follow e^X.
        File.WriteAllText(f, "プログラム名,OrdDiffEqua" & vbLf & "t" & vbLf & "次数,0" & vbLf & "h" & vbLf & "h" & vbLf &
                          "a0,0" & vbLf & "b0,0" & vbLf & "b1,1" & vbLf & "b2,0" & vbLf)
        Calc(f)
        Dim c2 = Open(Of OrdDiffCal2)()
        ' X runs from 0 to 1 in 10 steps with 1 as the fourth value, so there are 11 rows for X =
        ' 0, 0.1, ..., 1.
        c2.TextBox1.Text = "0" : c2.TextBox2.Text = "1" : c2.TextBox3.Text = "10" : c2.TextBox4.Text = "1"
        Run(Sub() c2.Button1.PerformClick())
        Assert.That(Seen.Last(), Does.StartWith("計算確認|計算が終了しました。"))
        Dim steps = Rows(rep, "X、   f(X)、    Y")
        Assert.That(steps.Length, [Is].EqualTo(11))
        Assert.That(steps.Last()(0), [Is].EqualTo(1).Within(0.00001))
        Assert.That(steps.Last()(2), [Is].EqualTo(Math.E).Within(0.0001))
        ' Y rises across the range, so YMax is at the last point, X = 1.
        Assert.That(File.ReadAllText(rep), Does.Match("YMax＝ 2\.718\d*    （X＝ 1）"))
        ' A report in a folder that no one may write to is reported.
        Calc(f, "/proc/grow.rep")
        c2 = Open(Of OrdDiffCal2)()
        c2.TextBox1.Text = "0" : c2.TextBox2.Text = "1" : c2.TextBox3.Text = "10" : c2.TextBox4.Text = "1"
        Run(Sub() c2.Button1.PerformClick())
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))

        ' The missing file fails before Cal2 opens; the proposal check in the helper still expects
        ' none.rep.
        Calc(Path.Combine(Dir, "none.dat"))
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|入力データファイルが開けません！"))
        ' Only the header lines remain, so the file opens but can't be read through.
        File.WriteAllText(f, "プログラム名,OrdDiffEqua" & vbLf & "t" & vbLf & "次数,0" & vbLf)
        Calc(f)
        Assert.That(Seen.Last(), [Is].EqualTo("ファイルエラー|入力データファイルを読み込めません！"))
    End Sub

    ''' <summary>計算の実行 after data was loaded: the Calc form proposes the report beside it, named after it, and a given report replaces it.</summary>
    Private Sub Calc(data As String, Optional report As String = Nothing)
        Fm = data
        Menu.MenuCal.PerformClick()
        Dim c = Open(Of OrdDiffCalc)()
        ' NewDir puts a dot in the folder name, so a name cut at the first dot would fail:
        ' .../eq.test…/grow.dat must give .../eq.test…/grow.rep.
        Assert.That(c.TextBox2.Text, [Is].EqualTo(Path.ChangeExtension(data, ".rep")))
        If report IsNot Nothing Then c.TextBox2.Text = report
        Run(Sub() c.Button1.PerformClick())
    End Sub

    <Test> Sub Cal2_RefusesAnEmptyRangeAndNoSteps_BackReturnsToCalc()
        ' Each string gives min, max and steps: 1 to 1 is an empty range and 0 steps is no
        ' division. Each is refused with its own message, in this order.
        For Each bad In {"1,1,10", "0,1,0"}
            Dim v = bad.Split(","c), c2 As New OrdDiffCal2
            c2.Show()
            c2.TextBox1.Text = v(0) : c2.TextBox2.Text = v(1) : c2.TextBox3.Text = v(2)
            Run(Sub() c2.Button1.PerformClick())
        Next
        Assert.That(Seen, [Is].EqualTo({"計算条件エラー|X範囲の最大値が最小値以下になっています！", "計算条件エラー|X範囲の分割数が0以下になっています！"}))
        ' Neither refused condition goes on to the next form.
        Assert.That(Application.OpenForms.OfType(Of OrdDiffCal3)(), [Is].Empty)
        ' Button2 goes back and makes the Calc form visible again.
        Open(Of OrdDiffCal2)().Button2.PerformClick()
        Assert.That(Open(Of OrdDiffCalc)().Visible)
    End Sub

    <Test> Sub RKGsolver_FollowsTheExactSolution()
        ' y' = x + y from y(0) = 1 has y = 2e^x - x - 1.
        N = 1 : A = {0, 1} : B = {0, 1, 0}
        Dim q As Single = 0, y As Single = 1
        For i = 0 To 9
            RKGsolver(0.1, q, i * 0.1F, y)
        Next
        ' After 10 steps x = 1, where the exact value is 2e - 1 - 1 = 2e - 2 ≈ 3.4366.
        Assert.That(y, [Is].EqualTo(2 * Math.E - 2).Within(0.0001))
    End Sub
End Class
