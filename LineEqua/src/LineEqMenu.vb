' Main menu and entry point: Main runs this form's default instance, and its handlers open the
' file, data entry and calculation forms, which share values such as Fm, Fy, KdataChange, InOut
' and CalcRes. The open, recent-file, calculate and exit paths check KdataChange first and ask
' before going on without saving. On the paths other than exit, a Yes clears the flag. Loading
' reads the backup option and the recent-file list, and the six recent-file items are rebuilt from
' UFileA when KnewUFileA is raised.
Option Strict On
Public Class LineEqMenu
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region

    <STAThread()> _
    Shared Sub Main()
        System.Windows.Forms.Application.Run(LineEqMenu)
    End Sub

#Region "関数"
    ''' <summary>
    ''' Fm must be set before AnalDat6 is created. As MenuFile0 does, this path asks first when
    ''' KdataChange shows unsaved changes.
    ''' </summary>
    Private Sub UFileAOpen(ByVal i As Integer)
        If KdataChange > 0 Then
            If MsgBox(Fm + "ファイルが変更されていますが、保存なしでよいですか？", MsgBoxStyle.YesNo, "データ変更の警告") = MsgBoxResult.Yes Then
                KdataChange = 0
            Else
                Exit Sub
            End If
        End If
        ' i is 1 to 6, matching the item clicked. InOut 0 is also what MenuFile0 sets, while
        ' MenuFile2 sets 1.
        Fm = UFileA(i)
        InOut = 0
        Dim anaform As New AnalDat6
        anaform.Show()
    End Sub
    ''' <summary>
    ''' A non-empty slot gives an enabled item labelled with its slot number and path, such as "5: "
    ''' and the path. An empty slot gives a disabled, blank item, so an empty name can't reach
    ''' UFileAOpen.
    ''' </summary>
    Private Sub UFileAtreat()
        If UFileA(1) <> "" Then
            UseFileA1.Enabled = True
            UseFileA1.Text = "1: " + UFileA(1)
        Else
            UseFileA1.Enabled = False
            UseFileA1.Text = ""
        End If

        If UFileA(2) <> "" Then
            UseFileA2.Enabled = True
            UseFileA2.Text = "2: " + UFileA(2)
        Else
            UseFileA2.Enabled = False
            UseFileA2.Text = ""
        End If

        If UFileA(3) <> "" Then
            UseFileA3.Enabled = True
            UseFileA3.Text = "3: " + UFileA(3)
        Else
            UseFileA3.Enabled = False
            UseFileA3.Text = ""
        End If

        If UFileA(4) <> "" Then
            UseFileA4.Enabled = True
            UseFileA4.Text = "4: " + UFileA(4)
        Else
            UseFileA4.Enabled = False
            UseFileA4.Text = ""
        End If

        If UFileA(5) <> "" Then
            UseFileA5.Enabled = True
            UseFileA5.Text = "5: " + UFileA(5)
        Else
            UseFileA5.Enabled = False
            UseFileA5.Text = ""
        End If

        If UFileA(6) <> "" Then
            UseFileA6.Enabled = True
            UseFileA6.Text = "6: " + UFileA(6)
        Else
            UseFileA6.Enabled = False
            UseFileA6.Text = ""
        End If

        ' With the flag cleared, UseFileA_Popup skips the rebuild until other code raises it
        ' again.
        KnewUFileA = 0
    End Sub
#End Region


    Private Sub menuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuEnd.Click
        ' With no recorded change the program ends without asking. On No the handler returns and
        ' everything stays open.
        If KdataChange <= 0 Then
            End
        End If
        If MsgBox(Fm + "ファイルが変更されていますが、保存なしでよいですか？", MsgBoxStyle.YesNo, "データ変更の警告") = MsgBoxResult.Yes Then
            End
        End If
        Exit Sub
    End Sub

    Private Sub LineEqMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DirOpen = Application.StartupPath
        ' KdataBackup starts at 1, so backup is on unless OptFileIn lowers it. This code only ever
        ' sets the check; it never clears it.
        KdataBackup = 1
        OptFileIn()

        If KdataBackup > 0 Then
            MenuItem3.Checked = True
        End If
        ' The list must be read before UFileAtreat, which labels the items from it.
        UseFileAIn()
        UFileAtreat()
    End Sub

    Private Sub MenuFile0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFile0.Click
        If KdataChange > 0 Then
            If MsgBox(Fm + "ファイルが変更されていますが、保存なしでよいですか？", MsgBoxStyle.YesNo, "データ変更の警告") = MsgBoxResult.Yes Then
                KdataChange = 0
            Else
                Exit Sub
            End If
        End If

        ' Unlike UFileAOpen, this leaves Fm unchanged, so AnalDat6 is shown with the name already
        ' held.
        InOut = 0
        Dim anaform As New AnalDat6
        anaform.Show()
    End Sub

    Private Sub MenuFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFile1.Click
        ' No unsaved-change check is made before the data entry form is opened.
        Dim datform As New LineEqDat1
        datform.Show()
    End Sub

    Private Sub MenuFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFile2.Click

        ' No change check is made before saving; InOut 1 marks this path apart from the open
        ' paths.
        InOut = 1
        Dim anaform As New AnalDat6
        anaform.Show()
    End Sub

    Private Sub UseFileA1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA1.Click
        UFileAOpen(1)
    End Sub

    Private Sub UseFileA2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA2.Click
        UFileAOpen(2)
    End Sub

    Private Sub UseFileA3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA3.Click
        UFileAOpen(3)
    End Sub

    Private Sub UseFileA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA4.Click
        UFileAOpen(4)
    End Sub

    Private Sub UseFileA5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA5.Click
        UFileAOpen(5)
    End Sub

    Private Sub UseFileA6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFileA6.Click
        UFileAOpen(6)
    End Sub

    Private Sub UseFileA_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseFileA.Popup
        ' Without a raised flag, the menu shows the items as last built.
        If KnewUFileA > 0 Then
            UFileAtreat()
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' The check and KdataBackup are toggled together so they agree, and OptFileOut stores the
        ' new value at once.
        If MenuItem3.Checked Then
            MenuItem3.Checked = False
            KdataBackup = 0
        Else
            MenuItem3.Checked = True
            KdataBackup = 1
        End If
        OptFileOut()
    End Sub

    Private Sub MenuCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCal.Click
        ' The calculation form is opened only after unsaved edits are asked about. Yes clears
        ' KdataChange, so the same edits aren't asked about again.
        If KdataChange > 0 Then
            If MsgBox(Fm + "ファイルが変更されていますが、保存なしでよいですか？", MsgBoxStyle.YesNo, "データ変更の警告") = MsgBoxResult.Yes Then
                KdataChange = 0
            Else
                Exit Sub
            End If
        End If

        Dim calcform As New LineEqCalc
        calcform.Show()
    End Sub
    Private Sub MenuCalDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCalDisp.Click
        ' Only the stored text is shown; nothing is recomputed and the report file is not read.
        MsgBox("計算結果の再表示" + vbCrLf + CalcRes, vbOKOnly, "計算確認")
    End Sub

    Private Sub MenuCalPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCalPrint.Click
        Dim PDoc As New System.Drawing.Printing.PrintDocument
        ' ArrText is cleared so lines from an earlier print don't carry over. The whole report
        ' named by Fy is then loaded, and Peek's -1 marks its end.
        ArrText.Clear()
        Try
            Dim fx As New System.IO.StreamReader(Fy)
            Do While fx.Peek() <> -1
                ArrText.Add(fx.ReadLine())
            Loop
            fx.Close()
        Catch
            MsgBox("計算結果ファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
            Exit Sub
        End Try
        ' Nline and Kindex must be set before Print, which raises PrintPage, handled by
        ' PDoc_PrintPage, for each page before it returns.
        Nline = ArrText.Count
        Kindex = 0
        AddHandler PDoc.PrintPage, AddressOf PDoc_PrintPage
        PDoc.Print()
    End Sub

End Class
