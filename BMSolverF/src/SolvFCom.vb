' Holds the shared state and file handling for a banded linear equation solver: the coefficient
' band Tk and right side Tf, the data folder and file names, the recent-file list, option flags
' and the lines queued for printing. DfileInputU fills N, Mhalf, Tk and Tf from a comma-separated
' data file in the same layout that DfileOutU writes. SolverFull works on Double arrays passed in
' by the caller, not on Tk and Tf directly. The small .tmp files under DirOpen keep settings and
' file names between runs, so DirOpen must be set before any of their routines is called.
Option Explicit On

Module SolvFCom

    Public Timst As DateTime '計算シミュレーション開始時刻

    Public N, Mhalf As Integer '未知変数数,ハーフバンド幅
    ''' <summary>
    ''' Band storage, indexed from 1: row K holds equation K, column Mhalf is its diagonal, and
    ''' column Mhalf+d holds the coefficient of variable K+d, for d from -(Mhalf-1) to Mhalf-1.
    ''' </summary>
    Public Tk As Single(,) '対象方程式の係数マトリクス
    Public Tf As Single() '対象方程式の右辺マトリクス

    ''' <summary>
    ''' Slot 0 takes a newly used file name, and slots 1 to 6 keep the recent list, newest first.
    ''' </summary>
    Public UFileA(6) As String, KnewUFileA As Integer

    Public KdataBackup, KdataChange As Integer

    Public Fm, Fy, Title As String 'データファイルフォルダ,ファイル名

    Public InOut As Int32
    ''' <summary>
    ''' ArrText holds the lines to print, Nline is how many of them there are, and Kindex is the
    ''' next line to print, which PDoc_PrintPage carries from page to page.
    ''' </summary>
    Public ArrText As New ArrayList
    Public Nline, Kindex As Integer
    Public DirOpen As String
    Public CalcRes As String


    Public Sub DfileInputU(ByVal fxx As String) 'データファイル入力
        Dim sline() As String
        Dim I, K, km As Integer

        Dim fyy As System.IO.StreamReader
        fyy = New System.IO.StreamReader(fxx)
        Try
            ' A comma is added so that a first line with none, or an empty file, reads as a wrong file.
            sline = (fyy.ReadLine & ",").Split(",")
            If sline(1) <> "BMSolverF" Then

                MsgBox("データファイルが違います！", , "データエラー") '表示
                fyy.Close() ' ｃｌｏｓｅする
                Exit Sub

            End If

            Title = fyy.ReadLine

            sline = fyy.ReadLine.Split(",")
            ' N and Mhalf come from the second field of their lines; DfileOutU writes them through
            ' Str, which adds a leading space, and the conversion to Integer still accepts that.
            N = sline(1)
            sline = fyy.ReadLine.Split(",")
            Mhalf = sline(1)
            ' Full band width, for example Mhalf=3 gives 5 coefficients per row.
            km = 2 * Mhalf - 1
            ReDim Tk(N, km)
            ReDim Tf(N)

            ' These two skipped lines match the two heading lines that DfileOutU writes before the
            ' equation rows.
            fyy.ReadLine() '空読み
            fyy.ReadLine() '空読み

            For K = 1 To N
                ' Field 0 is the row number and is not read; fields 1 to km are coefficients and
                ' field km+1 is the right side.
                sline = fyy.ReadLine.Split(",")
                For I = 1 To km

                    Tk(K, I) = sline(I)

                Next I
                Tf(K) = sline(km + 1)
            Next K

            fyy.Close()
        Catch
            ' A short or malformed file makes the reading fail; the reader is closed before
            ' the error goes on to the caller.
            fyy.Close()
            Throw
        End Try

    End Sub
    Public Sub DfileOutU(ByVal fxx As String) 'データファイル出力
        Dim sline As String
        Dim I, J As Integer

        Dim fyy As System.IO.StreamWriter
        fyy = New System.IO.StreamWriter(fxx)

        sline = "プログラム名,BMSolverF"
        fyy.WriteLine(sline)
        fyy.WriteLine(Title) '書き込み
        sline = "変数の数," & Str(N)
        fyy.WriteLine(sline)
        sline = "ハーフバンド幅," & Str(Mhalf)
        fyy.WriteLine(sline)
        fyy.WriteLine("＜方程式データ＞")
        fyy.WriteLine("行番号、フルバンドの各係数、右辺")

        For I = 1 To N
            sline = Str(I) '行番号表示
            For J = 1 To 2 * Mhalf - 1
                sline = sline & ",  " & Str(Tk(I, J))
            Next J
            sline = sline & ",   " & Str(Tf(I))
            fyy.WriteLine(sline)
        Next I

        fyy.Close()
        MsgBox("データをファイルへ保存しました。", , "ファイル保存完了")

    End Sub
    Public Sub FileName(ByRef fxx As String, ByRef fxb As String)
        Dim K As Integer

        ' The part after the last dot is cut off only when that dot lies after the last backslash,
        ' so a dot in a folder name such as a.b\c is left alone.
        K = InStrRev(fxx, ".")
        If K > InStrRev(fxx, "\") Then
            fxb = Left(fxx, K - 1)
        Else
            fxb = fxx
        End If

    End Sub
    Public Sub OptFileIn() 'オプションファイル読込み
        Dim ftxo As String '起動時状態保存ファイル
        Dim fxo As System.IO.StreamReader

        ftxo = DirOpen & "\BMSolFMenu.tmp"

        ' When the options file is missing or unreadable, KdataBackup keeps its value and no error
        ' is shown.
        Try
            fxo = New System.IO.StreamReader(ftxo)
            KdataBackup = Val(fxo.ReadLine) 'データのバック
            fxo.Close()
        Catch
        End Try


    End Sub
    Public Sub OptFileOut() 'オプションファイル保存
        Dim ftxo As String
        Dim fxo As System.IO.StreamWriter

        ftxo = DirOpen & "\BMSolFMenu.tmp"
        fxo = New System.IO.StreamWriter(ftxo)

        fxo.WriteLine(KdataBackup)
        fxo.Close()

    End Sub

    Public Sub PDoc_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim pfnt As New System.Drawing.Font( _
        "ＭＳ ゴシック", 10)        'フォントの設定
        Dim Maxrows As Integer
        Dim Py As Single
        Dim kfin As Integer
        Dim xLeft, xTop As Single
        Dim stx As String

        ' Lines that fit on one page, from the margin height over the font line height.
        Maxrows = e.MarginBounds.Height / pfnt.GetHeight(e.Graphics)

        Py = 0 '印字表示開始y座標
        Dim k As Integer = 0 '現在印刷中の行（ｋ=0が一行目）
        xLeft = e.MarginBounds.Left            '印字開始x位置
        xTop = e.MarginBounds.Top                             '印字開始y位置
        kfin = 0

        While k < Maxrows

            ' When the list runs out part way down a page, kfin is set so that no further page is
            ' asked for.
            If Kindex < Nline Then
                stx = ArrText.Item(Kindex)
                Kindex = Kindex + 1
            Else
                kfin = 1
                Exit While

            End If

            Py = xTop + k * pfnt.GetHeight(e.Graphics)

            e.Graphics.DrawString( _
            stx, pfnt, _
            System.Drawing.Brushes.Black, _
             xLeft, Py, _
             New System.Drawing.StringFormat())


            k = k + 1
        End While

        ' A further page is asked for only when this page was filled and lines remain, so Kindex
        ' must be reset before each new print job.
        If kfin = 0 And Kindex < Nline Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        pfnt.Dispose()

    End Sub
    ''' <summary>
    ''' Gaussian elimination without row exchange on band storage laid out as in Tk, for nx unknowns
    ''' and half band width mh. On return cvec holds the solution, fmat holds the normalised upper
    ''' band, and kh is 0 on success or -1 after a zero pivot.
    ''' </summary>
    Public Sub SolverFull(ByRef kh As Integer, mh As Integer, nx As Integer, _
                          ByRef fmat As Double(,), ByRef cvec As Double())
        Dim I, J, K, L, m, II, JJ As Integer
        Dim piv As Double
        Dim aa As Double
        Dim asum As Double


        kh = 0

        For K = 1 To nx - 1

            m = mh
            ' Near the end the band is cut to the rows that remain; for example nx=5, mh=3 and K=4
            ' give m=2.
            If K + mh - 1 > nx Then m = nx - K + 1

            piv = fmat(K, mh)
            If piv = 0.0 Then
                kh = -1
                MsgBox("pivotvalue=0 AT k=" & Str(K) & vbCrLf & "計算を終了させます！", , "計算エラー")
                Exit Sub
            End If

            ' Row K is divided by its pivot, so its diagonal counts as 1 from here on, although
            ' fmat(K, mh) keeps the old value.
            For J = 2 To m
                L = mh + J - 1
                fmat(K, L) = fmat(K, L) / piv
            Next J
            cvec(K) = cvec(K) / piv

            ' Row II=K+I-1 holds variable K at column mh-I+1, and its entry for variable K+J-1 is
            ' at column mh+J-I.
            For I = 2 To m
                II = I + K - 1
                L = mh - I + 1
                aa = fmat(II, L)

                If aa <> 0.0 Then
                    For J = 2 To m
                        JJ = J - I + mh
                        L = mh + J - 1
                        fmat(II, JJ) = fmat(II, JJ) - aa * fmat(K, L)
                    Next J
                    cvec(II) = cvec(II) - aa * cvec(K)
                End If
            Next I

        Next K

        ' The last row needs no elimination and is divided by its own diagonal.
        cvec(nx) = cvec(nx) / fmat(nx, mh)

        ' Back substitution upward: each row's diagonal is 1, so only the terms to the right of
        ' the diagonal are taken away.
        For K = nx - 1 To 1 Step -1
            asum = 0.0
            m = mh
            If K + mh - 1 > nx Then m = nx - K + 1
            For J = 2 To m
                JJ = J + K - 1
                L = mh + J - 1
                asum = asum + fmat(K, L) * cvec(JJ)
            Next J
            cvec(K) = cvec(K) - asum

        Next K
    End Sub

    ''' <summary>
    ''' A ktim of 0 or less marks the start time; a positive ktim gives the time since then, for
    ''' example 3725 s as " 1h 2min 5s".
    ''' </summary>
    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        Dim fyo As Single
        Dim kjy, kfun As Single
        Dim Timex As System.DateTime = Now

        If ktim > 0 Then
            fyo = DateDiff(DateInterval.Second, Timst, Timex)
            kjy = Int(fyo / 3600.0!)

            fyo = fyo - kjy * 3600
            kfun = Int(fyo / 60)
            fyo = Int(fyo - kfun * 60)

            timn = Str(kjy) & "h" & Str(kfun) & "min" & Str(fyo) & "s"

        Else
            Timst = Timex

        End If

    End Sub

    Public Sub TmpFileIn()
        Dim ftxo As String
        Dim fxo As System.IO.StreamReader

        ftxo = DirOpen & "\BMSolverF.tmp"

        Try
            fxo = New System.IO.StreamReader(ftxo)

            Fm = fxo.ReadLine()
            Fy = fxo.ReadLine()

            fxo.Close()
        Catch
        End Try

    End Sub

    Public Sub TmpFileOut()
        Dim ftxo As String
        Dim fxo As System.IO.StreamWriter

        ftxo = DirOpen & "\BMSolverF.tmp"
        fxo = New System.IO.StreamWriter(ftxo)

        fxo.WriteLine(Fm)
        fxo.WriteLine(Fy)

        fxo.Close()
    End Sub

    ''' <summary>
    ''' A name found in slots 2 to 6 is removed by moving slots 0 to K-1 down by one, which puts the
    ''' new name in slot 1. Otherwise every slot moves down by one and slot 6 is lost, and then the
    ''' list is saved.
    ''' </summary>
    Public Sub UFileAddA()
        Dim K, J, KTOP As Integer

        KTOP = 0

        For K = 2 To 6
            If UFileA(K) = UFileA(0) Then
                For J = K - 1 To 0 Step -1
                    UFileA(J + 1) = UFileA(J)
                Next J

                KTOP = 1
                Exit For

            End If

        Next K

        If KTOP = 0 Then
            For K = 5 To 0 Step -1
                UFileA(K + 1) = UFileA(K)
            Next K

        End If

        Call UseFileAOut()

    End Sub


    Public Sub UseFileAIn() '使用ファイル名1～6入力
        Dim ftxo As String '起動時状態保存ファイル
        Dim fxo As System.IO.StreamReader
        Dim K As Integer

        ftxo = DirOpen & "\BMSolFfileA.tmp"

        Try
            fxo = New System.IO.StreamReader(ftxo)
            K = 0
            ' The lines fill slots from 1 upward, in the order UseFileAOut wrote them.
            Do While fxo.Peek() <> -1
                K = K + 1
                UFileA(K) = fxo.ReadLine

            Loop
            fxo.Close()

        Catch
        End Try


    End Sub

    Public Sub UseFileAOut() '使用ファイル名1～6出力
        Dim ftxo As String '起動時状態保存ファイル
        Dim fxo As System.IO.StreamWriter
        Dim K As Integer


        ftxo = DirOpen & "\BMSolFfileA.tmp"

        fxo = New System.IO.StreamWriter(ftxo)

        For K = 1 To 6
            ' The first empty slot ends the list, so no later names are written.
            If UFileA(K) = "" Then Exit For
            fxo.WriteLine(UFileA(K))
        Next K

        fxo.Close()

    End Sub

End Module
