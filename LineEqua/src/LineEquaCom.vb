Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Font
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing

Module LineEquaCom
    Public Kindex As Integer
    Public CalcRes As String
    Public DirOpen As String
    Public Nline As Integer
    Public N As Integer
    Public Tk(,) As Single
    Public Tf() As Single

    ''' <summary>
    ''' Gauss-Jordan elimination on 1-based arrays: afterwards the left nx columns are the identity
    ''' and cvec holds the solution. kh = 0 means success, and -1 means column k had no nonzero
    ''' entry from row k down. For 2x+y=5, x+3y=10: row 1 becomes [1, 0.5 | 2.5], row 2 becomes [0,
    ''' 2.5 | 7.5], so y = 3 and x = 2.5 - 0.5*3 = 1.
    ''' </summary>
    Public Sub GausCalc(ByRef kh As Integer, ByVal nx As Integer, ByRef fmat(,) As Double, ByRef cvec() As Double)
        '行列Fmatの左からnx個の列の前進消去を行い、行列の解、すなわち連立方程式の解をCvecに求める
        Dim k, j, j0, i As Integer
        Dim temp, temp0 As Double
        kh = 0
        'メインループ
        For k = 1 To nx
            'k列目でk-1行目までのピボットが0になっている場合、ピボットが0でない要素のある行と入れ替える
            j = 0
            For j0 = k To nx
                ' The first nonzero entry becomes the pivot, not the largest, and the zero test is
                ' exact.
                If fmat(j0, k) <> 0 Then j = 1 : Exit For
            Next j0
            If j = 0 Then
                kh = -1
                MsgBox("pivotvalue=0 AT k=" & Str(k) & vbCrLf & _
                "計算を終了させます！", , "計算エラー")
                Exit Sub
            End If
            temp0 = fmat(j0, k)
            If k = j0 Then
                fmat(k, k) = fmat(k, k) / temp0
                For j = k + 1 To nx
                    fmat(k, j) = fmat(k, j) / temp0
                Next j
                cvec(k) = cvec(k) / temp0
            Else
                ' Only columns k..nx are swapped because both rows are already zero left of k. Row
                ' j0 receives the old row k unscaled.
                For j = k To nx
                    temp = fmat(j0, j)
                    fmat(j0, j) = fmat(k, j)
                    fmat(k, j) = temp / temp0
                Next j
                temp = cvec(j0)
                cvec(j0) = cvec(k)
                cvec(k) = temp / temp0
            End If
            'k列目で掃き出し
            For i = 1 To nx
                ' Rows above k are cleared too, so no back substitution is needed.
                If i <> k Then
                    temp0 = fmat(i, k)
                    If temp0 <> 0 Then
                        For j = k To nx
                            fmat(i, j) = fmat(i, j) - temp0 * fmat(k, j)
                        Next j
                        cvec(i) = cvec(i) - temp0 * cvec(k)
                    End If
                End If
            Next i
        Next k

    End Sub

    ''' <summary>
    ''' Prints ArrText from Kindex on. Kindex carries over between pages, so it must be set to 0
    ''' before printing starts. The lines-per-page quotient is rounded to an Integer.
    ''' </summary>
    Public Sub PDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim myReadLine As String
        Dim myLines, myCount, AllFlag As Integer
        Dim yPos, leftM, topM As Single
        Dim myFont As Font = New Font("ＭＳ ゴシック", 10)

        'Calculate the number of lines that will fit on the page,
        'in this statement, e is of the PrintPageEventArgs class
        'e.MarginBounds.Height() returns the height in pixels of
        'the page. myFont.GetHeight(e.Graphics) returns the height
        'in pixels of a line of text
        myLines = e.MarginBounds.Height / myFont.GetHeight(e.Graphics)

        ' Print each line of the file.
        yPos = 0
        myCount = 0
        ' e.MarginBounds.Left() returns the left margin of the page
        ' in pixels. This is the page's X coordinate that represents
        ' the first character printed from the left side of the page.
        leftM = e.MarginBounds.Left
        ' e.MarginBounds.Top returns the top margin of the page
        ' in pixels. This is the Y coordinate that represents
        ' the first line from the top of the page.
        topM = e.MarginBounds.Top

        AllFlag = 0

        Do While myCount < myLines

            If Kindex < Nline Then
                myReadLine = ArrText(Kindex)
                Kindex = Kindex + 1
            Else
                AllFlag = 1
                Exit Do
            End If
            'Calculate the y position of the current line
            yPos = topM + (myCount * myFont.GetHeight(e.Graphics))

            ' Draw a line of text on the page
            e.Graphics.DrawString(myReadLine, myFont, Brushes.Black, _
                leftM, yPos, New StringFormat())

            ' Increment the number of lines printed on the page
            myCount += 1
        Loop

        ' If more lines exist, print another page.
        If AllFlag = 0 And Kindex < Nline Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        myFont.Dispose()


    End Sub

    ''' <summary>
    ''' Expected layout: a "name,LineEqua" line, a title, a "name,N" line, two header lines, then N
    ''' rows "row, a1..aN, b". Index 0 of Tk and Tf is unused. On a wrong signature it returns
    ''' without raising and leaves the data unchanged.
    ''' </summary>
    Public Sub DfileInputU(ByVal fxx As String)
        Dim fx As System.IO.StreamReader = New System.IO.StreamReader(fxx)
        Dim fys As String
        Dim temp() As String
        Dim i, j As Integer

        Try
            'データファイルの種類とバージョンを読み込み、確認する
            fys = fx.ReadLine()
            ' A comma is added so that a first line with none, or an empty file, reads as a wrong file.
            temp = (fys & ",").Split(New Char() {","c})
            If temp(1) <> "LineEqua" Then
                MsgBox("データファイルが違います！", , "データエラー")
                fx.Close()
                Exit Sub
            End If

            Title = fx.ReadLine()
            fys = fx.ReadLine()
            temp = fys.Split(New Char() {","c})
            N = temp(1)
            ReDim Tk(N, N), Tf(N)
            fys = fx.ReadLine()
            fys = fx.ReadLine()

            For i = 1 To N
                fys = fx.ReadLine()
                temp = fys.Split(New Char() {","c})
                For j = 1 To N
                    ' Field 0 holds the row number and is skipped; the right-hand side is field N+1.
                    Tk(i, j) = temp(j)
                Next j
                Tf(i) = temp(N + 1)
            Next i

            fx.Close()
        Catch
            ' A short or malformed file makes the reading fail; the reader is closed before
            ' the error goes on to the caller.
            fx.Close()
            Throw
        End Try

    End Sub

    Public Sub DfileOutU(ByVal fxx As String)
        Dim fx As System.IO.StreamWriter = New System.IO.StreamWriter(fxx)
        Dim fys As String
        Dim i, j As Integer

        fys = "プログラム名,LineEqua"
        fx.WriteLine(fys)
        fx.WriteLine(Title)
        ' Str puts a leading space before non-negative numbers and always uses a period as the
        ' decimal point.
        fys = "変数の数," & Str(N)
        fx.WriteLine(fys)
        fx.WriteLine("＜方程式データ＞")
        fx.WriteLine("行番号、各係数、右辺")
        For i = 1 To N
            fys = Str(i)
            For j = 1 To N
                fys = fys & ",  " & Str(Tk(i, j))
            Next j
            fys = fys & ",   " & Str(Tf(i))
            fx.WriteLine(fys)
        Next i
        fx.Close()
        fys = "データをファイルへ保存しました。"
        MsgBox(fys, , "ファイル保存完了")

    End Sub


    ''' <summary>
    ''' "C:\a\eq.dat" gives "C:\a\eq". "C:\a.v1\eq" stays unchanged because its only dot is before
    ''' the last backslash.
    ''' </summary>
    Public Sub FileName(ByRef fxx As String, ByRef fxb As String)
        'このＣＨの機能　：フルパスのファイル名から拡張子を除いたファイル名を得る
        '入力　：fxx　＝　ファイル名
        '出力　：fxb　＝　拡張子を除いたファイル名
        Dim i As Integer
        '
        i = InStrRev(fxx, ".")
        If i > 0 And i > InStrRev(fxx, "\") Then
            fxb = Microsoft.VisualBasic.Left(fxx, i - 1)
        Else
            fxb = fxx
        End If

    End Sub

    Public Sub OptFileIn()
        'オプション情報一時ファイル読み込み
        Dim fx As System.IO.StreamReader
        Dim fxx As String

        fxx = DirOpen & "\LineEqMenu.tmp"
        Try
            fx = New System.IO.StreamReader(fxx)
            ' Val gives 0 for text that is not numeric. If the file is missing, KdataBackup keeps
            ' its current value.
            KdataBackup = CInt(Val(fx.ReadLine()))
            fx.Close()
        Catch
        End Try

    End Sub

    Public Sub OptFileOut()
        'オプション情報一時ファイル書き込み
        Dim fx As System.IO.StreamWriter
        Dim fxx As String

        fxx = DirOpen & "\LineEqMenu.tmp"
        fx = New System.IO.StreamWriter(fxx)
        fx.WriteLine(KdataBackup)
        fx.Close()

    End Sub

    ''' <summary>
    ''' 3725 seconds gives th=1, then ts=125, tm=2, ts=5, producing " 1h 2min 5s".
    ''' </summary>
    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        '経過時間計算（ktim=0:開始時刻の設定、ktim>0:経過時間の文字列を得る）
        Dim tnow As Date
        Dim th, tm, ts As Single

        tnow = Now
        If ktim > 0 Then
            ts = DateDiff(DateInterval.Second, Timst, tnow)
            th = Int(ts / 3600)
            ts = ts - th * 3600
            tm = Int(ts / 60)
            ts = Int(ts - tm * 60)
            timn = Str(th) & "h" & Str(tm) & "min" & Str(ts) & "s"
        Else
            Timst = tnow
        End If

    End Sub

    Public Sub TmpFileOut()
        '一時ファイル書き込み
        Dim fx As System.IO.StreamWriter
        Dim fxx As String

        fxx = DirOpen & "\LineEqua.tmp"
        fx = New System.IO.StreamWriter(fxx)
        ' ファイルへ書き出す
        fx.WriteLine(Fm)
        fx.WriteLine(Fy)
        fx.Close()

    End Sub

    Public Sub TmpFileIn()
        '一時ファイル読み込み
        Dim fx As System.IO.StreamReader
        Dim fxx As String

        fxx = DirOpen & "\LineEqua.tmp"
        Try
            fx = New System.IO.StreamReader(fxx)
            Fm = fx.ReadLine()
            Fy = fx.ReadLine()
            fx.Close()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The search starts at slot 2 because the caller already compared slot 1. If the file is found
    ''' at slot i, entries 0..i-1 move down one slot and overwrite it; otherwise slot 6 drops off.
    ''' [C,A,B] plus A gives [A,C,B].
    ''' </summary>
    Public Sub UFileAddA()
        '履歴ファイル集合の先頭にUFileA(0)を追加する
        Dim i, j, kf As Integer

        kf = 0
        For i = 2 To 6
            If UFileA(i) = UFileA(0) Then
                For j = i - 1 To 0 Step -1
                    UFileA(j + 1) = UFileA(j)
                Next j
                kf = 1
                Exit For
            End If
        Next i
        If kf = 0 Then
            For i = 5 To 0 Step -1
                UFileA(i + 1) = UFileA(i)
            Next i
        End If
        UseFileAOut()

    End Sub

    Public Sub UseFileAIn()
        '履歴ファイル読み込み
        Dim fx As System.IO.StreamReader
        Dim fxx As String
        Dim i As Integer

        fxx = DirOpen & "\LineEquaFileA.tmp"
        Try
            fx = New System.IO.StreamReader(fxx)
            i = 0
            Do While fx.Peek() <> -1
                i = i + 1
                ' A seventh line raises an index error, which is caught, so the first six entries
                ' are kept.
                UFileA(i) = fx.ReadLine()
            Loop
            fx.Close()
        Catch
        End Try

    End Sub

    Public Sub UseFileAOut()
        '履歴ファイル書き込み
        Dim fx As System.IO.StreamWriter
        Dim fxx As String
        Dim i As Integer

        fxx = DirOpen & "\LineEquaFileA.tmp"
        fx = New System.IO.StreamWriter(fxx)
        For i = 1 To 6
            ' Writing stops at the first empty slot.
            If UFileA(i) = "" Then Exit For
            fx.WriteLine(UFileA(i))
        Next i
        fx.Close()

    End Sub

    Public ArrText As New ArrayList()

#Region " Global Variables "
    Public Title As String              'タイトル
    Public Timst As Date                '開始時刻
    Public InOut As Integer             '入出区分
    '=0:入力(input)、それ以外:出力(output)
    Public KdataChange As Integer       'データ変更区分、=0:変更なし,=1:変更あり
    Public KdataBackup As Integer
    Public KnewUFileA As Integer        '新規ファイルA区分、=0:新規ファイルAなし、=1:新規ファイルAあり
    ''' <summary>
    ''' Slot 0 holds the entry being added; slots 1-6 are the history, most recent first.
    ''' </summary>
    Public UFileA(6) As String          '履歴ファイル集合

    Public Fm As String                  '入出力データファイル名
    Public Fy As String

#End Region

End Module
