' Runs the differential-equation calculation when the form loads and writes the report to the path
' in Fy. ResFile writes the header and the row at XL. The loop then calls RKGsolver and EquaValue
' for each of Ndiv steps and passes each row to ResFile1, and ResFile2 adds the minimum and
' maximum last. All three also build CalcRes, the summary shown in the closing message box, and
' Ystat/Xvalue carry the running extremes from the loop to ResFile2.
Option Strict Off
Option Explicit On
Public Class OrdDiffCal3
	Inherits System.Windows.Forms.Form
    Dim SwK As System.IO.StreamWriter
    ''' <summary>
    ''' Index 1 holds the minimum and index 2 the maximum (Ystat the Y, Xvalue the X where it
    ''' occurred); index 0 is not used.
    ''' </summary>
    Dim Xvalue(2) As Single
    Dim Ystat(2) As Single
#Region "結果表示 "
    Private Sub ResFile(ByVal fv As Single, ByVal sw As System.IO.StreamWriter)
        Dim c As String
        Dim ccom As String

        sw.WriteLine("＜＜常微分方程式計算の結果＞＞")
        sw.WriteLine(Title)
        c = "［入力データファイル］," + Fm
        sw.WriteLine(c)
        c = "X範囲の最小値," + Str(XL)
        sw.WriteLine(c)
        c = "X範囲の最大値," + Str(XU)
        sw.WriteLine(c)
        c = "X範囲の分割数," + Str(Ndiv)
        sw.WriteLine(c)
        c = "X最小値時のY値," + Str(Y0)
        sw.WriteLine(c)
        ccom = "------------------------------------------------------------"
        sw.WriteLine(ccom)
        c = "＜常微分方程式の解＞"
        sw.WriteLine(c)
        ' CalcRes is restarted here, so a summary from an earlier run does not carry over.
        CalcRes = c
        c = "X、   f(X)、    Y"
        sw.WriteLine(c)
        CalcRes = CalcRes + vbCrLf + c
        c = Str(XL) + ",   " + Str(fv) + ",   " + Str(Y0)
        sw.WriteLine(c)
        CalcRes = CalcRes + vbCrLf + c

    End Sub
    Private Sub ResFile1(ByVal i As Integer, ByVal Xb As Single, ByVal fv As Single, ByVal yb As Single, ByVal sw As System.IO.StreamWriter)
        Dim c As String

        c = Str(Xb) + ",   " + Str(fv) + ",   " + Str(yb)
        sw.WriteLine(c)
        ' Only steps 1 to 10 go into CalcRes, so the message box shows the starting row plus at
        ' most ten steps while the file gets every step.
        If (i < 11) Then
            CalcRes = CalcRes + vbCrLf + c
        End If
    End Sub
    Private Sub ResFile2(ByVal sw As System.IO.StreamWriter)
        Dim c As String
        Dim ccom As String
        Dim i As Integer

        CalcRes = CalcRes + vbCrLf + "以下省略"
        ccom = "------------------------------------------------------------"
        sw.WriteLine(ccom)
        c = "＜最小・最大データ＞"
        sw.WriteLine(c)
        CalcRes = CalcRes + vbCrLf + c
        For i = 1 To 2
            Select Case i
                Case 1
                    c = "YMin＝"
                Case 2
                    c = "YMax＝"
            End Select
            c = c + Str(Ystat(i))
            c = c + "    （X＝" + Str(Xvalue(i)) + "）"
            sw.WriteLine(c)
            CalcRes = CalcRes + vbCrLf + c
        Next i
        sw.WriteLine(ccom)
    End Sub
#End Region
	
	Private Sub OrdDiffCal3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim cps As Single
        Dim i As Integer
        Dim xb, yb, ypb As Single
        Dim istp As Integer
        Dim dnum As Single
        Dim g As System.Drawing.Graphics
        Dim f As System.Drawing.Font
        Dim sb As System.Drawing.Brush
        Dim fv As Single
        Dim TimCh As String
        Dim Msg As String

        g = PictureBox1.CreateGraphics
        f = New System.Drawing.Font("ＭＳ ゴシック", 9)
        sb = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        ' Showing and refreshing before the loop lets the labels appear, since the whole
        ' calculation runs inside the Load handler.
        Show()

        TimCh = ""
        TimCal(0, TimCh)
        Msg = "計算開始   " + TimCh
        Label1.Text = "計算実施中！"
        Label2.Text = "しばらくお待ちください。"
        Label3.Text = ""
        Refresh()

        fv = EquaValue(XL, Y0)
        ' A report that can't be written, as in a folder the user may only read, is reported and
        ' the form closes before the calculation.
        Try
            SwK = New System.IO.StreamWriter(Fy)
        Catch
            MsgBox("計算結果ファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
            g.Dispose() : f.Dispose() : sb.Dispose()
            Close()
            Exit Sub
        End Try
        ResFile(fv, SwK)

        ' Extremes start at the initial point, so a solution that never leaves Y0 reports X=XL for
        ' both.
        Ystat(1) = Y0 : Ystat(2) = Y0
        Xvalue(1) = XL : Xvalue(2) = XL

        dnum = (XU - XL) / Ndiv
        ' Progress is drawn about ten times per run: Ndiv=100 gives istp 10, while Ndiv=5 gives
        ' 0.5, which rounds to 0 and is raised to 1 so that i Mod istp never divides by zero.
        istp = Ndiv / 10
        If istp < 1 Then istp = 1
        xb = XL
        ypb = Y0
        yb = 0
        For i = 1 To Ndiv

            RKGsolver(dnum, yb, xb, ypb)
            ' xb is recomputed from i rather than by adding dnum each step, so rounding does not
            ' build up; with XL=0, XU=1 and Ndiv=4, step 3 gives 0.75.
            xb = XL + (XU - XL) * i / Ndiv
            fv = EquaValue(xb, ypb)
            ResFile1(i, xb, fv, ypb, SwK)

            ' Strict comparisons keep the first X at which a tied extreme was reached.
            If (ypb < Ystat(1)) Then
                Ystat(1) = ypb : Xvalue(1) = xb
            ElseIf (ypb > Ystat(2)) Then
                Ystat(2) = ypb : Xvalue(2) = xb
            End If
            If (i > 0) Then
                If (i Mod istp = 0) Then
                    Msg = "ステップ数" + Str(i) + "  "
                    TimCal(1, TimCh)
                    Msg = Msg + TimCh
                    g.Clear(Drawing.Color.White)
                    g.DrawString(Msg, f, sb, 1, 1)
                    cps = i / Ndiv
                    ProgressBar1.Value = CInt(100 * cps)
                    ' DoEvents lets the form repaint while the loop holds the UI thread.
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        Next i
        g.Dispose() : f.Dispose() : sb.Dispose()
        ResFile2(SwK)

        TimCal(1, TimCh)
        TimCh = "END   " + TimCh
        SwK.WriteLine(TimCh)
        ' The writer is closed before the message box, so the report is complete on disk while the
        ' user reads it.
        SwK.Close()
        Label1.Text = "計算終了！"
        Label3.Text = TimCh
        BringToFront()
        Label2.Text = "計算結果をファイルへ出力しました。"
        Msg = "計算が終了しました。"
        Msg = Msg + vbCrLf + CalcRes
        MsgBox(Msg, MsgBoxStyle.OkOnly, "計算確認")
        Close()

    End Sub
End Class
