Imports LineEqua

''' <summary>LineEqua's own jobs (data entry and calculation) from its menu, and the rules they rest on.</summary>
Public Class LineEquaTests
    ''' <summary>
    ''' A fresh menu for each test, shown so that the forms its items open are live and can be found
    ''' through Application.OpenForms.
    ''' </summary>
    Private Menu As LineEqMenu
    Private Dir As String

    <SetUp> Sub Start()
        Menu = New LineEqMenu
        Menu.Show()
        Dir = NewDir()
        ' The program's globals are shared and outlive a test, so each test starts from its new
        ' folder as the dialog folder, with Fm emptied and the change flag at 0.
        DirOpen = Dir : Fm = "" : KdataChange = 0
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        ' Deleting recursively removes every data, backup and report file the test wrote.
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub DataEntry_EnteredDataIsSavedAndLoadsBack()
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of LineEqDat1)()
        d1.TextBox1.Text = "three"
        d1.TextBox2.Text = "3"
        d1.Button1.PerformClick()
        Dim grid = Open(Of LineEqDat2)().DataGrid1
        ' Row i fills grid columns 1 to 4 of grid row i, and the load reads them back as Tk(i+1,
        ' 1..3) and Tf(i+1). For example, row 0, column 3 holds 5 and comes back as Tk(1,3).
        Dim rows = {"0,2,5,-4", "1,1,1,6", "2,5,-1,27"}
        For i = 0 To 2
            For j = 0 To 3
                Enter(grid, j + 1, i, rows(i).Split(","c)(j))
            Next
        Next
        Assert.That(KdataChange, [Is].EqualTo(1))
        Open(Of LineEqDat2)().Button1.PerformClick()
        Dim f = Path.Combine(Dir, "three.dat")
        ' Yes answers the message box and f fills the save dialog; once saved, the change flag is
        ' back at 0.
        Run(Sub() Open(Of LineEqDat1)().Button3.PerformClick(), "Yes", f)
        Assert.That(KdataChange, [Is].EqualTo(0))

        ' Clearing these first means that the values asserted below can only have come from the
        ' file.
        N = 0 : Tk = Nothing : Tf = Nothing
        Run(Sub() Menu.MenuFile0.PerformClick(), f)
        Assert.That(Title, [Is].EqualTo("three"))
        ' Tk(1,3) is row 0's third value 5, Tk(3,2) is row 2's second value 5, and Tf(3) is row
        ' 2's last value 27.
        Assert.That({Tk(1, 3), Tk(3, 2), Tf(3)}, [Is].EqualTo({5, 5, 27}))
    End Sub

    <Test> Sub Dat2_PastesTwoLfRowsIntoTwoRows_UndoPutsTheOldValuesBack()
        N = 0 : Tk = Nothing : Tf = Nothing
        Menu.MenuFile1.PerformClick()
        Dim d1 = Open(Of LineEqDat1)()
        d1.TextBox2.Text = "3"
        d1.Button1.PerformClick()
        Dim d2 = Open(Of LineEqDat2)()
        Enter(d2.DataGrid1, 1, 2, "31")
        d2.DataGrid1.CurrentCell = d2.DataGrid1(1, 0)
        ' As a spreadsheet copies it, the block ends in a line break; the row below keeps its value.
        Clipboard.SetText("11" & vbTab & "12" & vbTab & "13" & vbTab & "14" & vbLf & "21" & vbTab & "22" & vbTab & "23" & vbTab & "24" & vbLf)
        ' The block starts at the current cell, row 0 column 1, so its four values fill columns 1
        ' to 4 of rows 0 and 1: 11 goes to Tk(1,1), 14 to Tf(1) and 24 to Tf(2).
        d2.Button4.PerformClick()
        Assert.That({Tk(1, 1), Tf(1), Tk(2, 1), Tf(2), Tk(3, 1)}, [Is].EqualTo({11, 14, 21, 24, 31}))
        Assert.That(d2.DataGrid1.RowCount, [Is].EqualTo(3))
        ' Undo brings back the zeros that rows 0 and 1 held before the paste and leaves 31 in row
        ' 2.
        d2.Button5.PerformClick()
        Assert.That({Tk(1, 1), Tf(1), Tk(2, 1), Tf(2), Tk(3, 1)}, [Is].EqualTo({0, 0, 0, 0, 31}))
    End Sub

    <Test> Sub Calc_SolvesAndReports_SingularSystemAndBadFilesAreReported()
        Dim f = Path.Combine(Dir, "eq.dat"), rep = Path.Combine(Dir, "eq.rep")
        ' Each row carries its number before its coefficients. Row 1 has a zero first coefficient,
        ' so solving needs a row swap. The solution x=5, y=3, z=-2 checks: 0+6-10=-4, 5+3-2=6,
        ' 10+15+2=27.
        File.WriteAllText(f, "プログラム名,LineEqua" & vbLf & "t" & vbLf & "変数の数,3" & vbLf & "h" & vbLf & "h" & vbLf &
                          "1,0,2,5,-4" & vbLf & "2,1,1,1,6" & vbLf & "3,2,5,-1,27" & vbLf)
        Calc(f, rep)
        Assert.That(Seen.Last(), Does.StartWith("計算確認|計算が終了しました。"))
        Dim x = Rows(rep, "変数番号、   解")
        Assert.That(x.Select(Function(r) r(1)), [Is].EqualTo({5, 3, -2}).Within(0.0001))
        ' A report in a folder that no one may write to is reported.
        Calc(f, "/proc/eq.rep")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))

        ' Row 3 becomes 1,3,6 = row 2 (1,1,1) plus row 1 (0,2,5), so the system is singular,
        ' elimination meets a zero pivot at k=3, and no report file is left.
        File.WriteAllText(f, File.ReadAllText(f).Replace("3,2,5,-1,27", "3,1,3,6,2"))
        File.Delete(rep)
        Calc(f, rep)
        Assert.That(Seen.Last(), Does.StartWith("計算エラー|pivotvalue=0 AT k= 3"))
        Assert.That(File.Exists(rep), [Is].False)

        Calc(Path.Combine(Dir, "none.dat"), rep)
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|入力データファイルが開けません！"))
        ' Only the three header lines remain, so the file opens but can't be read through, which
        ' gives a different message from a missing file.
        File.WriteAllText(f, "プログラム名,LineEqua" & vbLf & "t" & vbLf & "変数の数,3" & vbLf)
        Calc(f, rep)
        Assert.That(Seen.Last(), [Is].EqualTo("ファイルエラー|入力データファイルを読み込めません！"))
    End Sub

    Private Sub Calc(data As String, report As String)
        Menu.MenuCal.PerformClick()
        Dim c = Open(Of LineEqCalc)()
        c.TextBox1.Text = data
        c.TextBox2.Text = report
        Run(Sub() c.Button1.PerformClick())
    End Sub

    <Test> Sub GausCalc_SwapsRowsPastAZeroPivot_StopsOnAZeroColumn()
        ' Index 0 is unused. The system is y=3 and 2x+y=5, whose first pivot a(1,1) is 0, so the
        ' rows must swap; x=1, y=3 are written back into b and kh is 0.
        Dim a(,) As Double = {{0, 0, 0}, {0, 0, 1}, {0, 2, 1}}, b() As Double = {0, 3, 5}, kh As Integer
        GausCalc(kh, 2, a, b)
        Assert.That({kh, b(1), b(2)}, [Is].EqualTo({0, 1, 3}))

        ' The second row is twice the first, so no pivot remains in column 2; kh becomes -1 and
        ' the message names k=2.
        Dim s(,) As Double = {{0, 0, 0}, {0, 1, 2}, {0, 2, 4}}, c() As Double = {0, 1, 2}
        Run(Sub() GausCalc(kh, 2, s, c))
        Assert.That(kh, [Is].EqualTo(-1))
        Assert.That(Seen.Last(), Does.StartWith("計算エラー|pivotvalue=0 AT k= 2"))
    End Sub

    <Test> Sub UFileAddA_MovesAKnownFileUpAndShiftsInANewOne()
        ' Slot 0 is the file being added and the slots after it form the list; here A is already
        ' listed second.
        UFileA = {"A", "C", "A", "B", "", "", ""}
        UFileAddA()
        ' A moves to the top and C shifts down into its old place, while B below it stays.
        Assert.That(UFileA.Skip(1).Take(3), [Is].EqualTo({"A", "C", "B"}))
        UFileA(0) = "D"
        ' D is not listed, so every entry shifts down one and D takes the top; the list is also
        ' written to the folder, one non-empty entry per line.
        UFileAddA()
        Assert.That(UFileA.Skip(1).Take(4), [Is].EqualTo({"D", "A", "C", "B"}))
        Assert.That(File.ReadAllLines(Path.Combine(Dir, "LineEquaFileA.tmp")), [Is].EqualTo({"D", "A", "C", "B"}))
    End Sub
End Class
