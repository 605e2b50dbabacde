Imports System.Reflection

''' <summary>
''' The jobs every program's menu shares, run from that menu on a data file of that program. The
''' sample is the data file after its "プログラム名," with | for line ends, and its title line is T.
''' </summary>
<TestFixture(GetType(LineEqua.LineEqMenu), GetType(LineEqua.LineEquaCom), "LineEquaFileA", "LineEqua|T|n,2|h|h|1,2,1,5|2,1,3,10")>
<TestFixture(GetType(BMSolverH.BMSolHMenu), GetType(BMSolverH.SolvHCom), "BMSolHfileA", "BMSolverH|T|n,2|m,2|h|h|1,2,-1,1|2,2,0,1")>
<TestFixture(GetType(PowerEqua.PowerEqMenu), GetType(PowerEqua.PowerEqCom), "PowerEquaFileA", "PowerEqua|T|n,2|h|h|a0,-2|a1,0|a2,1")>
<TestFixture(GetType(OrdDiffEqua.OrdDiffMenu), GetType(OrdDiffEqua.OrdDiffCom), "OrdDiffFileA", "OrdDiffEqua|T|n,0|h|h|a0,0|b0,0|b1,1|b2,0")>
<TestFixture(GetType(BMSolverF.BMSolFMenu), GetType(BMSolverF.SolvFCom), "BMSolFfileA", "BMSolverF|T|n,2|m,2|h|h|1,0,2,1,3|2,1,2,0,3")>
Public Class MenuJobs
    ''' <summary>
    ''' Each fixture row gives the menu form's type, the type whose public shared fields hold the
    ''' program's globals, the base name of its recent-files file, and the sample.
    ''' </summary>
    Private ReadOnly MenuType, Com As Type
    Private ReadOnly FileA, Sample As String
    Private Menu As Form
    Private Dir As String

    Sub New(menuType As Type, com As Type, fileA As String, sample As String)
        Me.MenuType = menuType : Me.Com = com : Me.FileA = fileA
        ' Each | becomes a CRLF line end and the program-name key is put in front, so
        ' "LineEqua|T|n,2" becomes the lines "プログラム名,LineEqua", "T" and "n,2", followed by a final
        ' CRLF.
        Me.Sample = "プログラム名," & sample.Replace("|", vbCrLf) & vbCrLf
    End Sub

    ''' <summary>A global of the program's module.</summary>
    Private Property G(name As String) As Object
        Get
            ' The field is read with no instance because it is shared; GetField finds only public
            ' members, and for an unknown name it returns Nothing, so the call on it throws.
            Return Com.GetField(name).GetValue(Nothing)
        End Get
        Set(value As Object)
            Com.GetField(name).SetValue(Nothing, value)
        End Set
    End Property

    Private Function Item(name As String, Optional form As Form = Nothing) As MenuItem
        ' Menu items are fields of the form; Field also searches non-public members and base
        ' types, and the form defaults to the menu under test.
        Return CType(Field(If(form, Menu), name), MenuItem)
    End Function

    Private Function DataFile(name As String, title As String) As String
        Dim f = Path.Combine(Dir, name)
        ' Matching LF, T, CR hits only a line that is exactly T, the title line, so a T inside
        ' another line is left alone: "...\r\nT\r\n" with title Loaded becomes
        ' "...\r\nLoaded\r\n".
        File.WriteAllText(f, Sample.Replace(vbLf & "T" & vbCr, vbLf & title & vbCr))
        Return f
    End Function

    <SetUp> Sub Start()
        Menu = CType(Activator.CreateInstance(MenuType), Form)
        Menu.Show()
        Dir = NewDir()
        ' Every global a test touches is reset here. Clearing the recent-files array in place
        ' empties all seven slots of the program's own array, because G returns the array
        ' reference.
        G("DirOpen") = Dir
        G("KdataChange") = 0
        G("Fm") = ""
        Array.Clear(CType(G("UFileA"), String()), 0, 7)
    End Sub

    <TearDown> Sub Finish()
        UI.Reset()
        Directory.Delete(Dir, True)
    End Sub

    <Test> Sub Start_RestoresBackupOptionAndRecentFiles()
        ' A new menu reads its backup option from a file named after the menu type and its recent
        ' files from FileA.tmp, both in the startup folder.
        Dim home = Application.StartupPath
        Dim opt = Path.Combine(home, MenuType.Name & ".tmp"), recent = Path.Combine(home, FileA & ".tmp")
        File.WriteAllText(opt, "0" & vbCrLf)
        File.WriteAllText(recent, "/a/one.dat" & vbCrLf & "/a/two.dat" & vbCrLf)
        Try
            Dim m = CType(Activator.CreateInstance(MenuType), Form)
            m.Show()
            ' On start, the dialog folder becomes the startup folder. "0" unchecks the backup
            ' option, and the two listed files fill items 1 and 2 while item 3 stays disabled.
            Assert.That(G("DirOpen"), [Is].EqualTo(home))
            Assert.That(Item("MenuItem3", m).Checked, [Is].False)
            Assert.That(Item("UseFileA2", m).Text, [Is].EqualTo("2: /a/two.dat"))
            Assert.That(Item("UseFileA3", m).Enabled, [Is].False)
        Finally
            ' These files lie beside the executable rather than in the test folder, so they are
            ' removed here so that no other test starts with them.
            File.Delete(opt) : File.Delete(recent)
        End Try
    End Sub

    <Test> Sub Load_ReadsBacksUpAndListsTheFile_RefusesAnotherProgramsFile()
        Dim f = DataFile("d.dat", "Loaded")
        ' A successful load sets the title, writes d.bak beside d.dat and puts the file at the top
        ' of the recent list.
        Run(Sub() Item("MenuFile0").PerformClick(), f)
        Assert.That(G("Title"), [Is].EqualTo("Loaded"))
        Assert.That(File.Exists(Path.Combine(Dir, "d.bak")))
        Assert.That(CType(G("UFileA"), String())(1), [Is].EqualTo(f))

        Dim other = Path.Combine(Dir, "o.dat")
        ' The other program's name never matches the fixture's own: PowerEqua for the LineEqua
        ' fixture, LineEqua for every other fixture.
        File.WriteAllText(other, "プログラム名," & If(Sample.Contains("LineEqua"), "PowerEqua", "LineEqua") & vbCrLf & "Other" & vbCrLf)
        Run(Sub() Item("MenuFile0").PerformClick(), other)
        Assert.That(Seen, Has.Member("データエラー|データファイルが違います！"))
        ' A refused file leaves the data loaded before it untouched.
        Assert.That(G("Title"), [Is].EqualTo("Loaded"))

        Dim empty = Path.Combine(Dir, "e.dat")
        File.WriteAllText(empty, "")
        ' Clearing first lets the check below prove there is exactly one message for the empty
        ' file.
        Seen.Clear()
        Run(Sub() Item("MenuFile0").PerformClick(), empty)
        Assert.That(Seen, [Is].EqualTo({"データエラー|データファイルが違います！"}))

        ' A file that can't be opened is reported once, and is not read or listed.
        Dim locked = DataFile("l.dat", "Locked")
        Seen.Clear()
        ' With the backup off, the only expected message comes from the open itself.
        G("KdataBackup") = 0
        ' FileShare.None makes every other open of the file fail while this stream is held.
        Using lock As New FileStream(locked, FileMode.Open, FileAccess.Read, FileShare.None)
            Run(Sub() Item("MenuFile0").PerformClick(), locked)
        End Using
        Assert.That(Seen, [Is].EqualTo({"オープンエラー|指定されたデータファイルが開けません！"}))
        ' The top of the list is still the empty file from before, so the locked file was not
        ' listed.
        Assert.That(CType(G("UFileA"), String())(1), [Is].EqualTo(empty))
    End Sub

    <Test> Sub Save_WritesTheDataFile()
        Dim source = DataFile("in.dat", "Saved")
        ' DfileInputU loads the source straight into the globals without any dialog; the change
        ' flag is then set so that the save has something pending.
        Com.GetMethod("DfileInputU").Invoke(Nothing, {source})
        G("KdataChange") = 1
        Dim f = Path.Combine(Dir, "s.dat")
        Run(Sub() Item("MenuFile2").PerformClick(), f)
        ' Only the program-name line and the title line are compared.
        Assert.That(File.ReadAllLines(f).Take(2), [Is].EqualTo(File.ReadAllLines(source).Take(2)))
        Assert.That(Seen.Last(), [Is].EqualTo("ファイル保存完了|データをファイルへ保存しました。"))
        Assert.That(G("KdataChange"), [Is].EqualTo(0))

        ' A file in a folder that no one may write to is reported, and the data stays unsaved.
        G("KdataChange") = 1
        Run(Sub() Item("MenuFile2").PerformClick(), "/proc/s.dat")
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|指定されたデータファイルが開けません！"))
        ' A failed save leaves the change flag set, so the data still count as unsaved.
        Assert.That(G("KdataChange"), [Is].EqualTo(1))
    End Sub

    <Test> Sub BackupOption_TogglesIsWrittenAndDecidesTheBackup()
        ' The option starts checked; one click unchecks it and writes 0 to the option file, which
        ' the test expects in its own folder.
        Item("MenuItem3").PerformClick()
        Assert.That(Item("MenuItem3").Checked, [Is].False)
        Assert.That(File.ReadAllText(Path.Combine(Dir, MenuType.Name & ".tmp")).Trim(), [Is].EqualTo("0"))
        Run(Sub() Item("MenuFile0").PerformClick(), DataFile("d.dat", "T"))
        Assert.That(File.Exists(Path.Combine(Dir, "d.bak")), [Is].False)
        Item("MenuItem3").PerformClick()
        Assert.That(G("KdataBackup"), [Is].EqualTo(1))

        ' The backup of a file in a folder that no one may write to is reported, and the file is
        ' still read (this one belongs to no program).
        Run(Sub() Item("MenuFile0").PerformClick(), "/proc/version")
        ' The backup is tried before the data are checked, so its message comes first.
        Assert.That(Seen, [Is].EqualTo({"ファイルエラー|バックアップファイルを作成できません！", "データエラー|データファイルが違います！"}))
    End Sub

    <Test> Sub RecentFile_OpensAndMovesToTheTop()
        Dim a = DataFile("a.dat", "A"), b = DataFile("b.dat", "B")
        ' b is loaded first and a second, so a tops the list and b is second.
        Run(Sub() Item("MenuFile0").PerformClick(), b)
        Run(Sub() Item("MenuFile0").PerformClick(), a)
        ' The item texts are checked only after the submenu's Popup has run, which is invoked here
        ' as opening the submenu would.
        GetType(MenuItem).GetMethod("OnPopup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Item("UseFileA"), {EventArgs.Empty})
        Assert.That(Item("UseFileA2").Text, [Is].EqualTo("2: " & b))
        G("KdataChange") = 1
        ' With unsaved changes the program asks first; No keeps the current data, so the title
        ' stays A.
        Run(Sub() Item("UseFileA2").PerformClick(), "No")
        Assert.That(Seen.Last(), Does.EndWith("ファイルが変更されていますが、保存なしでよいですか？"))
        Assert.That(G("Title"), [Is].EqualTo("A"))
        ' Yes lets the load go ahead, and loading b moves it to the top, above a.
        Run(Sub() Item("UseFileA2").PerformClick(), "Yes", b)
        Assert.That(G("Title"), [Is].EqualTo("B"))
        Assert.That(CType(G("UFileA"), String()).Skip(1).Take(2), [Is].EqualTo({b, a}))
    End Sub

    <Test> Sub Result_ShownAgain()
        ' The message box shows the stored result text after a heading and a CRLF.
        G("CalcRes") = "x = 1"
        Run(Sub() Item("MenuCalDisp").PerformClick())
        Assert.That(Seen.Last(), [Is].EqualTo("計算確認|計算結果の再表示" & vbCrLf & "x = 1"))
    End Sub

    <Test> Sub Print_SendsEveryReportLine_MissingReportIsReported()
        Dim rep = Path.Combine(Dir, "r.rep")
        ' 150 lines are more than one page; after printing, the line count and the next-line index
        ' both stand at 150, so every line was sent.
        File.WriteAllLines(rep, Enumerable.Range(1, 150).Select(Function(i) "line" & i))
        G("Fy") = rep
        Run(Sub() Item("MenuCalPrint").PerformClick())
        Assert.That(G("Nline"), [Is].EqualTo(150))
        Assert.That(G("Kindex"), [Is].EqualTo(150))

        ' A report that doesn't exist gives an open-error message.
        G("Fy") = Path.Combine(Dir, "none.rep")
        Run(Sub() Item("MenuCalPrint").PerformClick())
        Assert.That(Seen.Last(), [Is].EqualTo("オープンエラー|計算結果ファイルが開けません！"))
    End Sub

    <Test> Sub PrintPage_DrawsTheReportAPageAtATime()
        Dim lines = CType(G("ArrText"), ArrayList)
        lines.Clear()
        lines.AddRange(Enumerable.Range(1, 25).Select(Function(i) "line" & i).ToArray())
        G("Nline") = 25 : G("Kindex") = 0
        Using bmp As New Bitmap(400, 400), gr = Graphics.FromImage(bmp)
            ' Ten lines fit between the margins.
            Dim margin As New Rectangle(10, 10, 300, CInt(Math.Floor(10.2 * New Font("ＭＳ ゴシック", 10).GetHeight(gr))))
            ' At ten lines a page, 25 lines take pages of 10, 10 and 5, so HasMorePages is set
            ' twice and the index ends at 25. The 10.2 leaves room so rounding can't lose the
            ' tenth line.
            Dim pages = 0, more = True
            Do While more
                Dim e As New Printing.PrintPageEventArgs(gr, margin, New Rectangle(0, 0, 400, 400), New Printing.PageSettings())
                ' The handler is shared and gets no sender; each call draws from Kindex on and
                ' moves it forward.
                Com.GetMethod("PDoc_PrintPage").Invoke(Nothing, {Nothing, e})
                pages += 1
                more = e.HasMorePages
            Loop
            Assert.That({pages, G("Kindex")}, [Is].EqualTo({3, 25}))
            ' Some pixel on the row y=15, just inside the top margin, must be drawn, which shows
            ' that text reached the bitmap.
            Assert.That(Enumerable.Range(10, 100).Any(Function(x) bmp.GetPixel(x, 15).A > 0))
        End Using
    End Sub

    <Test> Sub End_AsksFirstWhenDataChanged()
        G("KdataChange") = 1
        ' With the change flag set, ending asks for confirmation first, and No keeps the menu
        ' open.
        Run(Sub() Item("menuEnd").PerformClick(), "No")
        Assert.That(Seen.Last(), Does.EndWith("ファイルが変更されていますが、保存なしでよいですか？"))
        Assert.That(Menu.Visible)
    End Sub
End Class
