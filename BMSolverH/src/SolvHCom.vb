''' <summary>
''' Holds the shared state and file helpers of a banded linear-equation solver. DfileInputU and
''' DfileOutU move the equation count N, half-band width Mhalf, the half-band coefficients Tk and
''' the right side Tf between these globals and a comma-separated data file. SolverHalf solves such
''' a system in place on Double arrays passed to it. PDoc_PrintPage pages through the result lines
''' in ArrText, with Kindex and Nline carrying position across pages. The small .tmp files for
''' folders, options and the recent-file list UFileA are all built from DirOpen, so it must be set
''' before those routines run.
''' </summary>
Module SolvHCom
    'コモン変数宣言==============================================================================
    Public Fm As String             '読込みデフォルトディレクトリ
    Public Fy As String             '保存ディレクトリ 
    Public DirOpen As String        'ソースファイルのディレクトリ(読込み保存用) 
    Public UFileA(6) As String      '使用データファイルのログ　A群(最近開いた順)
    Public Title As String          'データタイトル
    Public N As Integer             '変数の数(総素子数)
    Public Mhalf As Integer         'ハーフバンド幅
    Public Tk(,) As Single          '連立方程式のハーフバンドマトリクス係数(マイナスの0次を含む)
    Public Tf() As Single           '連立方程式の右辺
    Public Timst As DateTime        'タイマースタート時刻
    Public CalcRes As String        '計算結果文字列
    Public ArrText As New ArrayList '計算結果のArrayList
    Public Kindex As Integer        'ArrTextの添え字
    Public Nline As Integer         'ArrTextの長さ
    Public InOut As Integer         '入力か出力かの区別
    Public KdataBackup As Integer   'データの保存状態(0:保存済み 1:未保存 2:保存必要なし)
    Public KdataChange As Integer   'データに変更があったとき(=1)
    Public KnewUFileA As Integer    '新しい使用データがあったとき(=1)
    '
    Public Sub DfileInputU(ByVal fxx As String)
        'データファイルからの入力
        Dim Aline() As String
        Dim m, k As Integer
        Dim ioTxt As IO.StreamReader = New IO.StreamReader(fxx)
        Try
            ' The first line's second field must be the program name, matching what DfileOutU writes.
            ' A comma is added so that a first line with none, or an empty file, reads as a wrong file.
            Aline = (ioTxt.ReadLine & ",").Split(",")
            If Aline(1) <> "BMSolverH" Then
                MsgBox("データファイルが違います！", MsgBoxStyle.OkOnly, "データエラー")
                ioTxt.Close()
                Exit Sub
            End If
            Title = ioTxt.ReadLine
            '二次元配列に納める。
            '点数の読み込み
            Aline = ioTxt.ReadLine.Split(",")
            N = CInt(Aline(1))
            Aline = ioTxt.ReadLine.Split(",")
            Mhalf = CInt(Aline(1))
            ' The arrays are zero-based, but every loop runs from 1, so row 0 and column 0 stay
            ' unused.
            ReDim Tk(N, Mhalf), Tf(N)
            ' Skips the two heading lines that DfileOutU writes before the rows.
            ioTxt.ReadLine()
            ioTxt.ReadLine()
            For k = 1 To N
                Aline = ioTxt.ReadLine.Split(",")
                For m = 1 To Mhalf
                    ' Field 0 holds the row number, fields 1 to Mhalf the coefficients (diagonal
                    ' first), and field Mhalf+1 the right side. With Mhalf=3, the row "1, 4, -1,
                    ' 0, 5" gives Tk(1,1)=4, Tk(1,2)=-1, Tk(1,3)=0 and Tf(1)=5.
                    Tk(k, m) = CSng(Aline(m))
                Next m
                Tf(k) = CSng(Aline(Mhalf + 1))
            Next k
            ioTxt.Close()
        Catch
            ' A short or malformed file makes the reading fail; the reader is closed before
            ' the error goes on to the caller.
            ioTxt.Close()
            Throw
        End Try
    End Sub

    Public Sub DfileOutU(ByVal fxx As String)
        'データファイルへ出力
        Dim m, k As Integer, strn As String
        Dim ioTxt As IO.StreamWriter = New IO.StreamWriter(fxx)
        strn = "プログラム名,BMSolverH"
        ioTxt.WriteLine(strn)
        ioTxt.WriteLine(Title)
        ' Str puts a leading space before non-negative numbers; CInt on reading accepts it.
        strn = "変数の数," & Str(N)
        ioTxt.WriteLine(strn)
        strn = "ハーフバンド幅," & Str(Mhalf)
        ioTxt.WriteLine(strn)
        ioTxt.WriteLine("＜方程式データ＞")
        ioTxt.WriteLine("行番号、ハーフバンドの各係数、右辺")
        For k = 1 To N
            ' Each row is written in the same field order that DfileInputU reads back.
            strn = Str(k)
            For m = 1 To Mhalf
                strn = strn & ",  " & Str(Tk(k, m))
            Next m
            strn = strn & ",   " & Str(Tf(k))
            ioTxt.WriteLine(strn)
        Next k
        ioTxt.Close()
        strn = "データをファイルへ保存しました。"
        MsgBox(strn, MsgBoxStyle.OkOnly, "ファイル保存完了")
    End Sub

    Public Sub FileName(ByRef fxx As String, ByRef fxb As String)
        '拡張子を除いたファイル名を返す関数
        Dim i As Integer
        i = InStrRev(fxx, ".")
        ' A dot counts as an extension only after the last backslash. "C:\d\x.txt" gives "C:\d\x",
        ' but "C:\a.b\c" stays whole. With no dot, InStrRev gives 0, which is never greater, so
        ' the whole name is kept.
        If i > InStrRev(fxx, "\") Then
            fxb = Left(fxx, i - 1)
        Else
            fxb = fxx
        End If
    End Sub

    Public Sub OptFileIn()
        'オプション等の読込み
        Dim fxo As String = DirOpen & "\BMSolHMenu.tmp"
        Try
            Dim ioTxt As IO.StreamReader = New IO.StreamReader(fxo)
            ' A missing file leaves KdataBackup unchanged, because the empty Catch swallows the
            ' error. An empty line reads as 0 through Val.
            KdataBackup = Val(ioTxt.ReadLine)
            ioTxt.Close()
        Catch
        End Try
    End Sub

    Public Sub OptFileOut()
        'オプション等の保存
        Dim fxo As String = DirOpen & "\BMSolHMenu.tmp"
        Dim ioTxt As IO.StreamWriter = New IO.StreamWriter(fxo)
        ioTxt.WriteLine(KdataBackup)
        ioTxt.Close()
    End Sub

    Public Sub PDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim prFont As Font = New Font("ＭＳ ゴシック", 10), strLine As String
        Dim nMaxJL As Integer
        Dim kj As Integer, ktx As Integer = 0
        Dim fLine As Single = 0
        Dim fLeft As Single
        Dim fTop As Single

        ' Lines per page come from the margin height divided by one font line height.
        nMaxJL = (e.MarginBounds.Height / prFont.GetHeight(e.Graphics))
        fLine = 0
        kj = 0
        fLeft = e.MarginBounds.Left
        fTop = e.MarginBounds.Top
        ktx = 0
        While kj < nMaxJL
            ' Kindex is not reset here, so each page starts where the previous page stopped.
            If Kindex < Nline Then
                strLine = CStr(ArrText.Item(Kindex))
                Kindex += 1
            Else
                ktx = 1
                Exit While
            End If
            fLine = fTop + (kj * prFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(strLine, prFont, Brushes.Black, fLeft, fLine, New StringFormat())
            kj += 1
        End While
        ' ktx=1 means the text ran out on this page. Otherwise the page was filled, and another
        ' page is asked for only while lines remain.
        If ktx = 0 And Kindex < Nline Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        prFont.Dispose()
    End Sub

    Public Sub SolverHalf(ByRef kh As Integer, ByVal mh As Integer, ByVal nx As Integer, ByRef fmat(,) As Double, ByRef cvec() As Double)
        'ハーフバンド幅で主対角成分は最上列にあるマトリクスの連立方程式の求解
        '（注）ピボット選択が効かないため精度が悪い全素子が水に接液したメソッドしか使えない
        ' 入力 kh   = 0          正常
        '           =-1          主対角成分が零
        ' 入力 mh    -ハーフバンド幅
        ' 入力から出力へ fmat(,) -ハーフバンドマトリクス(主対角成分は最上列) 
        ' 入力から出力へ cvec()  -右辺ベクトル　
        Dim a() As Double
        ReDim a(mh)
        Dim k, ml, i, j, kj As Integer
        Dim b, fac, pival As Double
        kh = 0
        ' This is forward elimination without row exchange. fmat(k,j) holds full-matrix element
        ' (k, k+j-1), so column 1 is the diagonal. The symmetric lower element (k+i-1, k) is taken
        ' to equal fmat(k,i).
        For k = 1 To nx - 1
            ml = mh
            ' Near the bottom, fewer than mh band entries lie inside the matrix. For example,
            ' nx=5, mh=3 and k=4 give ml=2.
            If (k + mh - 1) > nx Then
                ml = nx - k + 1
            End If
            pival = fmat(k, 1)
            If pival = 0 Then
                kh = -1
                MsgBox("pivotvalue=0 AT k=" & Str(k) + vbCrLf + "計算を終了させます！", MsgBoxStyle.OkOnly, "計算エラー")
                Exit Sub
            End If
            For j = 2 To ml
                ' The pivot row is scaled into a so each following row subtracts b times it. The
                ' stored fmat row itself stays unscaled for back substitution.
                a(j) = fmat(k, j) / pival
            Next j
            cvec(k) = cvec(k) / pival
            For i = 2 To ml
                kj = i + k - 1
                b = fmat(k, i)
                ' A zero coupling value would subtract nothing, so that row's update is skipped.
                If b = 0 Then GoTo 200
                For j = i To ml
                    ' Full element (kj, k+j-1) is stored at column j-i+1 of row kj in half-band
                    ' form.
                    fmat(kj, j - i + 1) = fmat(kj, j - i + 1) - b * a(j)
                Next j
                cvec(kj) = cvec(kj) - b * cvec(k)
200:        Next i
        Next k
        ' The forward loop stops at nx-1, so the last unknown is divided by its own diagonal here.
        cvec(nx) = cvec(nx) / fmat(nx, 1)
        For k = nx - 1 To 1 Step -1
            fac = 0.0#
            ml = mh
            If (k + mh - 1) > nx Then
                ml = nx - k + 1
            End If
            For j = 2 To ml
                kj = j + k - 1
                fac = fac + fmat(k, j) * cvec(kj)
            Next j
            ' cvec(k) was already divided by the pivot during elimination, but fmat row k was not.
            ' That is why fac is divided by fmat(k,1) before subtracting.
            cvec(k) = cvec(k) - fac / fmat(k, 1)
        Next k
    End Sub

    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        'タイマー計算
        Dim timn0 As Date = Now()
        ' A ktim of zero or less only records the start time. A positive ktim formats the time
        ' elapsed since then.
        If ktim > 0 Then
            Dim ssec As Single, shor As Single, smin As Single
            ssec = DateDiff(DateInterval.Second, Timst, timn0)
            shor = Int(ssec / 3600)
            ssec = ssec - shor * 3600
            smin = Int(ssec / 60)
            ssec = Int(ssec - smin * 60)
            ' For example, 3725 seconds gives " 1h 2min 5s", with a space before each number from
            ' Str.
            timn = Str(shor) + "h" + Str(smin) + "min" + Str(ssec) + "s"
        Else
            Timst = timn0
        End If
    End Sub

    Public Sub TmpFileIn()
        'ファイル読込みに使用する前回のフォルダ（ディレクトリ）の読込み
        Dim fxo As String = DirOpen & "\BMSolverH.tmp"
        Try
            Dim ioTxt As IO.StreamReader = New IO.StreamReader(fxo)
            Fm = ioTxt.ReadLine
            Fy = ioTxt.ReadLine
            ioTxt.Close()
        Catch
        End Try
    End Sub

    Public Sub TmpFileOut()
        'ファイル読込みに使用する前回のフォルダ（ディレクトリ）の保存
        Dim fxo As String = DirOpen & "\BMSolverH.tmp"
        Dim ioTxt As IO.StreamWriter = New IO.StreamWriter(fxo)
        ' The order Fm then Fy must match the order TmpFileIn reads them.
        ioTxt.WriteLine(Fm)
        ioTxt.WriteLine(Fy)
        ioTxt.Close()
    End Sub

    Public Sub UFileAddA()
        '使用データファイルの追加
        Dim i, kf As Integer
        kf = 0
        ' The new path sits in slot 0. If it already appears in slots 2 to 6, slots 0 to i-1 each
        ' shift down by one, overwriting that old entry. Slots 1 to 3 holding A, B, C with slot 0
        ' = C become C, A, B.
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
            ' When there is no earlier copy, every entry moves down one place, and slot 6's entry
            ' is lost.
            For i = 5 To 0 Step -1
                UFileA(i + 1) = UFileA(i)
            Next i
        End If
        UseFileAOut()
    End Sub

    Public Sub UseFileAIn()
        '使用データファイルの読込み Ａ群
        Dim fxo As String = DirOpen & "\BMSolHfileA.tmp"
        Try
            Dim ioTxt As IO.StreamReader = New IO.StreamReader(fxo), i As Integer
            i = 0
            ' Saved paths fill slots from 1, which leaves slot 0 free for the incoming path.
            While ioTxt.Peek <> -1
                i = i + 1
                UFileA(i) = ioTxt.ReadLine
            End While
            ioTxt.Close()
        Catch
        End Try
    End Sub

    Public Sub UseFileAOut()
        '使用データファイルの保存 Ａ群
        Dim fxo As String = DirOpen & "\BMSolHfileA.tmp"
        Dim ioTxt As IO.StreamWriter = New IO.StreamWriter(fxo)
        Dim i As Integer
        For i = 1 To 6
            ' Writing stops at the first empty slot, so only the leading run of filled entries is
            ' saved.
            If UFileA(i) = "" Then
                Exit For
            Else
                ioTxt.WriteLine(UFileA(i))
            End If
        Next i
        ioTxt.Close()
    End Sub
End Module
