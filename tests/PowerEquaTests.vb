Imports PowerEqua

''' <summary>PowerEqua's own jobs (data entry and calculation) from its menu, and the rules they rest on.</summary>
Public Class PowerEquaTests
    ''' <summary>
    ''' A fresh menu for each test, shown so that the forms it opens appear in
    ''' Application.OpenForms.
    ''' </summary>
    Private Menu As PowerEqMenu
    Private Dir As String

    <SetUp> Sub Start()
        Menu = New PowerEqMenu
        Menu.Show()
        Dir = NewDir()
        ' Globals outlive a test, so the dialog folder, Fm and the change flag are reset.
        DirOpen = Dir : Fm = "" : KdataChange = 0
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub DataEntry_CoefficientsKeptWhenTheDegreeGrows_SavedAndLoadBack()
        N = 0 : A = Nothing
        Menu.MenuFile1.PerformClick()
        Dim d = Open(Of PowerEqDat1)()
        d.TextBox1.Text = "cubic"
        d.TextBox2.Text = "1"
        ' Degree 1 gives two rows, 0 and 1, which get -6 and 11.
        d.Button1.PerformClick()
        Enter(d.DataGrid1, 1, 0, "-6")
        Enter(d.DataGrid1, 1, 1, "11")
        d.TextBox2.Text = "3"
        ' Raising the degree to 3 gives four rows but keeps the 11 already entered in row 1.
        d.Button1.PerformClick()
        Assert.That(d.DataGrid1.RowCount, [Is].EqualTo(4))
        Assert.That(CStr(d.DataGrid1(1, 1).Value), [Is].EqualTo("11"))
        Enter(d.DataGrid1, 1, 2, "-6")
        Enter(d.DataGrid1, 1, 3, "1")
        Assert.That(KdataChange, [Is].EqualTo(1))
        Dim f = Path.Combine(Dir, "cubic.dat")
        ' Yes answers the message box and f fills the save dialog.
        Run(Sub() d.Button3.PerformClick(), "Yes", f)
        Assert.That(KdataChange, [Is].EqualTo(0))

        N = 0 : A = Nothing
        Run(Sub() Menu.MenuFile0.PerformClick(), f)
        ' The coefficients from a0 up are those of x^3 - 6x^2 + 11x - 6 = (x-1)(x-2)(x-3).
        Assert.That(A, [Is].EqualTo({-6, 11, -6, 1}))
        Assert.That(Title, [Is].EqualTo("cubic"))
    End Sub

    <Test> Sub Calc_FindsEachRootInTheRange_SaysWhenThereIsNone()
        Dim f = Path.Combine(Dir, "cubic.dat"), rep = Path.Combine(Dir, "cubic.rep")
        File.WriteAllText(f, "プログラム名,PowerEqua" & vbLf & "t" & vbLf & "方程式の次数,3" & vbLf & "h" & vbLf & "h" & vbLf &
                          "a0,-6" & vbLf & "a1,11" & vbLf & "a2,-6" & vbLf & "a3,1" & vbLf)
        ' From 0.25 to 4 in steps of 0.5, each root 1, 2 and 3 falls inside its own step.
        Calc(f, rep, "0.25", "4")
        Assert.That(Seen.Last(), Does.StartWith("計算確認|計算が終了しました。"))
        Dim roots = Rows(rep, "解番号、   解、   f(解)")
        Assert.That(roots.Select(Function(r) r(1)), [Is].EqualTo({1, 2, 3}).Within(0.001))
        ' A report in a folder that no one may write to is reported.
        Calc(f, "/proc/cubic.rep", "0.25", "4")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))

        ' The cubic has no root between 4 and 5, and the last message says so.
        Calc(f, rep, "4", "5")
        Assert.That(Seen.Last(), Does.EndWith("X範囲内に解は見つかりませんでした。"))

        ' x^4 - 10x^2 + 9: the root 3 lies exactly on XU.
        File.WriteAllText(f, "プログラム名,PowerEqua|t|方程式の次数,4|h|h|a0,9|a1,0|a2,-10|a3,0|a4,1".Replace("|", vbLf))
        ' The roots are ±1 and ±3. The range 0 to 3 holds 1 and 3, and 3 at the upper end must
        ' still be listed once, as root 2 with f = 0.
        Calc(f, rep, "0", "3")
        Assert.That(Rows(rep, "解番号、   解、   f(解)").Select(Function(r) r(1)), [Is].EqualTo({1, 3}))
        Assert.That(Seen.Last(), Does.EndWith(" 2,    3,    0"))

        ' x^10 - 1 in one step: regula falsi gives up, which is said, and is no "no root".
        File.WriteAllText(f, "プログラム名,PowerEqua|t|方程式の次数,10|h|h|a0,-1|a1,0|a2,0|a3,0|a4,0|a5,0|a6,0|a7,0|a8,0|a9,0|a10,1".Replace("|", vbLf))
        ' With one step of 1.5, f(0) = -1 and f(1.5) = 1.5^10 - 1 ≈ 56.7; the root 1 is bracketed,
        ' but the lopsided ends keep regula falsi from converging within its steps.
        Calc(f, rep, "0", "1.5", "1.5")
        Assert.That(Seen.Last(), Does.EndWith("X＝ 0 ～ 1.5  収束しません"))
        ' The report states the failure too and must not also claim that no root was found.
        Assert.That(File.ReadAllText(rep), Does.Contain("X＝ 0 ～ 1.5  収束しません").And.Not.Contain("見つかりません"))

        Calc(Path.Combine(Dir, "none.dat"), rep, "", "")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|入力データファイルが開けません！"))
        File.WriteAllText(f, "プログラム名,PowerEqua" & vbLf & "t" & vbLf & "方程式の次数,3" & vbLf)
        Calc(f, rep, "", "")
        Assert.That(Seen.Last(), [Is].EqualTo("ファイルエラー|入力データファイルを読み込めません！"))
    End Sub

    ''' <summary>計算の実行 with the given files, then PowerEqCal2 with the range from xl to xu in steps of dx.</summary>
    Private Sub Calc(data As String, report As String, xl As String, xu As String, Optional dx As String = "0.5")
        Menu.MenuCal.PerformClick()
        Dim c = Open(Of PowerEqCalc)()
        c.TextBox1.Text = data
        c.TextBox2.Text = report
        Run(Sub() c.Button1.PerformClick())
        ' Cal2 is shown only after a good load; when none is open, no range is entered.
        Dim c2 = Application.OpenForms.OfType(Of PowerEqCal2)().LastOrDefault()
        If c2 Is Nothing Then Return
        c2.TextBox1.Text = xl
        c2.TextBox2.Text = xu
        c2.TextBox3.Text = dx
        ' The root tolerance is fixed at 0.0001 for every call.
        c2.TextBox4.Text = "0.0001"
        Run(Sub() c2.Button1.PerformClick())
    End Sub

    <Test> Sub Cal2_RefusesEachBadCondition()
        ' Each string is min, max, step and tolerance: an empty range, a zero step, a step of 2
        ' wider than the range of 1, and a zero tolerance. Each is refused with its own message,
        ' in that order.
        For Each bad In {"1,1,0.5,0.1", "0,1,0,0.1", "0,1,2,0.1", "0,1,0.5,0"}
            Dim v = bad.Split(","c), c2 As New PowerEqCal2
            c2.Show()
            c2.TextBox1.Text = v(0) : c2.TextBox2.Text = v(1) : c2.TextBox3.Text = v(2) : c2.TextBox4.Text = v(3)
            Run(Sub() c2.Button1.PerformClick())
        Next
        Assert.That(Seen, [Is].EqualTo({"計算条件エラー|X範囲MAXがX範囲MIN以下になっています！", "計算条件エラー|X探索の増分が0以下になっています！",
                                       "計算条件エラー|X探索の増分がX範囲をオーバーしています！", "計算条件エラー|X解の許容誤差が0以下になっています！"}))
        ' No refused condition goes on to the result form.
        Assert.That(Application.OpenForms.OfType(Of PowerEqCal3)(), [Is].Empty)
    End Sub

    <Test> Sub EquaValue_AndReguFalsCal_ConvergesOrGivesUpAfterItsSteps()
        ' Coefficients from a0 give x^2 - 2, so f(0) = -2 and f(3) = 9 - 2 = 7.
        N = 2 : A = {-2, 0, 1}
        Assert.That({EquaValue(0), EquaValue(3)}, [Is].EqualTo({-2, 7}))
        Dim kh As Integer, x As Single
        ' Between 1 and 2, f goes from -1 to 2, so the root √2 ≈ 1.4142 is bracketed; kh = 0 marks
        ' convergence.
        ReguFalsCal(kh, 0.00001, x, 1, 2)
        Assert.That(kh, [Is].EqualTo(0))
        Assert.That(x, [Is].EqualTo(Math.Sqrt(2)).Within(0.0001))
        ' A tolerance of 0 can't be met, so it stops after its steps and kh is -1.
        ReguFalsCal(kh, 0, x, 1, 2)
        Assert.That(kh, [Is].EqualTo(-1))
    End Sub
End Class
