' Runs the non-symmetric band solve and writes its report. Load shows a busy message, copies the
' band coefficients and right-hand side from SolvFCom into local Double arrays, and calls
' SolverFull on them. On success, ResFile writes the heading, title, input name and each of the N
' solutions to Fy, and rebuilds the SolvFCom.CalcRes summary. The end time is then appended and
' the file closed before the summary is shown.
Imports System.IO
Public Class SolvFCal3

    ''' <summary>
    ''' CalcRes gets the two heading lines and at most the first ten solutions, plus a marker when N
    ''' is over 10. For N = 25 the file holds 25 solution lines while CalcRes holds 10 and the
    ''' marker.
    ''' </summary>
    Private Sub ResFile(ByRef tfbuf() As Double, ByVal sw As StreamWriter)
        Dim Str1 As String
        Dim Str2 As String
        Dim I As Integer
        Dim T1 As Single

        sw.WriteLine("＜＜非対称バンド行列計算の結果＞＞")
        sw.WriteLine(SolvFCom.Title)
        Str1 = "［入力データファイル］," & SolvFCom.Fm
        sw.WriteLine(Str1)
        Str2 = "------------------------------------------------------------"
        sw.WriteLine(Str2)
        Str1 = "＜方程式の解＞"
        sw.WriteLine(Str1)
        SolvFCom.CalcRes = Str1
        Str1 = "変数番号、   解"
        sw.WriteLine(Str1)
        SolvFCom.CalcRes = SolvFCom.CalcRes & vbCrLf & Str1
        For I = 1 To SolvFCom.N
            ' Each value is narrowed from Double to Single before Str$ formats it, so the report
            ' carries single precision.
            T1 = tfbuf(I)
            Str1 = Str$(I) & ",   " & Str$(T1)
            sw.WriteLine(Str1)
            If (I < 11) Then
                SolvFCom.CalcRes = SolvFCom.CalcRes & vbCrLf & Str1
            End If
        Next I
        If (SolvFCom.N > 10) Then
            SolvFCom.CalcRes = SolvFCom.CalcRes & vbCrLf & "以下省略"
        End If
        sw.WriteLine(Str2)
    End Sub
    Private Sub SolvFCal3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer
        Dim J As Integer
        Dim Msg As String
        Dim ST As String
        Dim Ir As Integer
        ' Index 0 is never used; rows and entries are numbered 1 to N, band columns from 1.
        Dim Kk(0 To SolvFCom.N, 0 To 2 * SolvFCom.Mhalf - 1) As Double
        Dim Ff(0 To SolvFCom.N) As Double

        ' Load runs before the form first appears, so Show and the later Refresh let the busy
        ' labels paint before the solve blocks the UI thread.
        Me.Show()
        ST = ""
        SolvFCom.TimCal(0, ST)
        Msg = "計算開始   " & ST

        Label1.Text = "計算実施中！"
        Label2.Text = "しばらくお待ちください。"
        Label3.Text = ""
        Me.Refresh()

        ' SolverFull works on these local copies, so SolvFCom.Tk and Tf are not passed to it.
        For I = 1 To SolvFCom.N
            For J = 1 To 2 * SolvFCom.Mhalf - 1
                Kk(I, J) = SolvFCom.Tk(I, J)
            Next J
            Ff(I) = SolvFCom.Tf(I)
        Next I

        ' SolverFull leaves the solution in Ff, which is why Ff is handed to ResFile.
        SolvFCom.SolverFull(Ir, SolvFCom.Mhalf, SolvFCom.N, Kk, Ff)
        ' Any Ir other than 0 skips the report and message, leaves CalcRes as it was, and just
        ' closes the form.
        If (Ir = 0) Then
            Dim Sw As StreamWriter
            ' A report that can't be written, as in a folder the user may only read, is reported
            ' and the form closes.
            Try
                ' A StreamWriter opened on a path this way replaces any existing file of that
                ' name.
                Sw = New StreamWriter(SolvFCom.Fy)
            Catch
                MsgBox("計算結果ファイルが開けません！", , "オープンエラー")
                Me.Close()
                Exit Sub
            End Try
            ResFile(Ff, Sw)
            SolvFCom.TimCal(1, ST)
            Msg = "END   " & ST
            Sw.WriteLine(Msg)
            ' Close flushes the buffered text, so the report is complete only after this.
            Sw.Close()
            Label1.Text = "計算終了！"
            Label2.Text = "計算結果をファイルへ出力しました。"
            Label3.Text = Msg
            Msg = "計算が終了しました。" & vbCrLf & SolvFCom.CalcRes
            Me.BringToFront()
            MsgBox(Msg, , "計算確認")
        End If
        Me.Close()

    End Sub
End Class
