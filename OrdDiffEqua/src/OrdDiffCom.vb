''' <summary>
''' Holds the shared state and helpers of an ordinary differential equation program. The equation
''' coefficients A (order N) and B are loaded from and saved to a data file in a fixed line layout.
''' EquaValue evaluates the equation's right-hand side, and RKGsolver uses it to advance the
''' solution one step at a time. Small temporary files in DirOpen keep the last file names, the
''' backup option and the recent-file list between runs. PDoc_PrintPage prints ArrText page by page;
''' Kindex keeps its place between pages, so the caller sets it to zero and Nline to the line count
''' before printing.
''' </summary>
Module OrdDiffCom

    Public CalcRes As String
    Public DirOpen As String
    Public Fm As String
    Public Fy As String
    Public InOut As Integer
    Public Kindex As Integer
    Public KnewUFileA As Integer
    Public KdataBackup As Integer, KdataChange As Integer
    Public N As Integer, Ndiv As Integer, Nline As Integer
    Public Timst As Date
    Public Title As String
    ''' <summary>
    ''' Slot 0 holds the name being added; slots 1 to 6 are the recent list, newest first.
    ''' </summary>
    Public UFileA(6) As String
    Public XL As Single, XU As Single, Y0 As Single
    Public A() As Single
    ''' <summary>
    ''' B(0) multiplies x*y, B(1) multiplies y and B(2) multiplies y squared in EquaValue.
    ''' </summary>
    Public B(2) As Single
    Public ArrText As New ArrayList

    Public Sub DfileInputU(ByVal fxx As String)
        Dim fxs As System.IO.StreamReader
        Dim fza() As String
        Dim k As Integer

        fxs = New System.IO.StreamReader(fxx)
        Try
            ' A comma is added so that a first line with none, or an empty file, reads as a wrong file.
            fza = (fxs.ReadLine() & ",").Split(","c)
            If fza(1) <> "OrdDiffEqua" Then
                MsgBox("データファイルが違います！", , "データエラー")
                fxs.Close()
                ' A wrong file returns normally and leaves Title, N, A and B unchanged.
                Return
            End If
            Title = fxs.ReadLine()
            fza = fxs.ReadLine().Split(","c)
            ' The string field is converted to an integer here; a non-numeric value throws and is
            ' handled by the Catch below.
            N = fza(1)
            ReDim A(N)
            ' These two reads skip the heading lines that DfileOutU writes.
            fxs.ReadLine()
            fxs.ReadLine()
            ' N+1 coefficient lines are expected in order; only the value after the comma is used,
            ' and the name before it is ignored.
            For k = 0 To N
                fza = fxs.ReadLine.Split(","c)
                A(k) = fza(1)
            Next k
            For k = 0 To 2
                fza = fxs.ReadLine().Split(","c)
                B(k) = fza(1)
            Next k
            fxs.Close()
        Catch
            ' A short or malformed file makes the reading fail; the reader is closed before
            ' the error goes on to the caller.
            fxs.Close()
            Throw
        End Try
    End Sub

    Public Sub DfileOutU(ByVal fxx As String)
        Dim fxb As String
        Dim fxs As System.IO.StreamWriter
        Dim k As Integer

        fxs = New System.IO.StreamWriter(fxx)
        fxb = "プログラム名,OrdDiffEqua"
        fxs.WriteLine(fxb)
        fxs.WriteLine(Title)
        ' Str gives a leading space for values that aren't negative, so 3 is written as " 3";
        ' reading back ignores that space.
        fxb = "常微分方程式の次数," & Str(N)
        fxs.WriteLine(fxb)
        fxs.WriteLine("＜常微分方程式データ＞")
        fxs.WriteLine("係数名、係数値")
        For k = 0 To N
            fxb = "a" & LTrim(Str(k))
            fxb = fxb & ",   " & Str(A(k))
            fxs.WriteLine(fxb)
        Next k
        For k = 0 To 2
            fxb = "b" & LTrim(Str(k))
            fxb = fxb & ",   " & Str(B(k))
            fxs.WriteLine(fxb)
        Next k
        fxs.Close()
        fxb = "データをファイルへ保存しました。"
        MsgBox(fxb, , "ファイル保存完了")
    End Sub

    ''' <summary>
    ''' Returns A0 + sum of Ak*x^k + B0*x*y + B1*y + B2*y^2. For example, N=1, A=(1,2), B all zero
    ''' and x=3 gives 1+2*3=7.
    ''' </summary>
    Public Function EquaValue(ByVal xb As Single, ByVal yb As Single) As Single
        Dim ee As Single
        Dim k As Integer

        ee = A(0)
        For k = 1 To N
            ee = ee + A(k) * xb ^ k
        Next k
        ee = ee + B(0) * xb * yb
        For k = 1 To 2
            ee = ee + B(k) * yb ^ k
        Next k
        EquaValue = ee
    End Function

    Public Sub FileName(ByRef fxx As String, ByRef fxb As String)
        Dim k As Integer

        ' The part after the dot counts as an extension only if the dot comes after the last
        ' backslash, so "C:\d.x\f" stays whole and "C:\d\f.dat" becomes "C:\d\f".
        k = InStrRev(fxx, ".")
        If k > InStrRev(fxx, "\") Then
            fxb = Left(fxx, k - 1)
        Else
            fxb = fxx
        End If
    End Sub

    Public Sub OptFileIn()
        Const fz As String = "\OrdDiffMenu.tmp"
        Dim fxx As String
        Dim fxs As System.IO.StreamReader

        fxx = DirOpen + fz
        Try
            fxs = New System.IO.StreamReader(fxx)
            ' Only the first line, the backup flag, is kept; a missing file leaves KdataBackup as
            ' it was.
            KdataBackup = Val(fxs.ReadLine())
            fxs.Close()
        Catch
        End Try
    End Sub

    Public Sub OptFileOut()
        Const fz As String = "\OrdDiffMenu.tmp"
        Dim fxx As String
        Dim fxs As System.IO.StreamWriter

        fxx = DirOpen + fz
        fxs = New System.IO.StreamWriter(fxx)
        fxs.WriteLine(KdataBackup)
        fxs.Close()
    End Sub

    Public Sub PDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim f0 As System.Drawing.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
        ' The margin height divided by the line height gives the lines per page, rounded when it
        ' is stored as an Integer.
        Dim Knlin As Integer = e.MarginBounds.Height / f0.GetHeight(e.Graphics)
        Dim ple As Single = 0.0F, xle As Single = e.MarginBounds.Left, ytop As Single = e.MarginBounds.Top
        Dim k As Integer
        Dim Kend As Integer = 0
        Dim str As String

        For k = 0 To Knlin - 1
            If Kindex < Nline Then
                str = ArrText(Kindex)
                Kindex = Kindex + 1
            Else
                Kend = 1
                Exit For
            End If
            ple = ytop + k * f0.GetHeight(e.Graphics)
            e.Graphics.DrawString(str, f0, System.Drawing.Brushes.Black, xle, ple, New System.Drawing.StringFormat)
        Next k
        ' More pages are requested only while lines remain; when the last line exactly fills a
        ' page, Kindex equals Nline, so printing stops.
        If Kend = 0 And Kindex < Nline Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        f0.Dispose()
    End Sub

    ''' <summary>
    ''' Advances yb from xb to xb+h in one Runge-Kutta-Gill step. q is Gill's rounding carry, which
    ''' is set to zero before the first step and passed back between steps.
    ''' </summary>
    Public Sub RKGsolver(ByVal h As Single, ByRef q As Single, ByVal xb As Single, ByRef yb As Single)
        Dim ee, rnv As Single
        Dim ya, xq, wd As Single

        ' The square root of one half gives Gill's weights 1-1/√2 and 1+1/√2 used below.
        rnv = Math.Sqrt(0.5)
        ee = EquaValue(xb, yb)
        wd = h * ee
        ya = 0.5 * (wd - 2.0F * q)
        yb = yb + ya
        q = q + 3.0F * ya - 0.5 * wd
        xq = xb + 0.5 * h
        ee = EquaValue(xq, yb)
        wd = h * ee
        ya = (1.0F - rnv) * (wd - q)
        yb = yb + ya
        q = q + 3.0F * ya - (1.0F - rnv) * wd
        ee = EquaValue(xq, yb)
        wd = h * ee
        ya = (1.0F + rnv) * (wd - q)
        yb = yb + ya
        q = q + 3.0F * ya - (1.0F + rnv) * wd
        ee = EquaValue(xb + h, yb)
        wd = h * ee
        ya = (wd - 2.0F * q) / 6.0F
        yb = yb + ya
        q = q + 3.0F * ya - 0.5 * wd
    End Sub

    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        Dim tp As Date
        Dim t1, th, tm, ts As Single

        tp = Now
        If ktim > 0 Then
            ' With ktim above zero, the elapsed whole seconds are split up. For example, 3725 s
            ' gives th=1, t1=125, tm=2 and ts=5, which reads " 1h 2min 5s".
            t1 = DateDiff(DateInterval.Second, Timst, tp)
            th = Int(t1 / 3600.0F)
            t1 = t1 - th * 3600
            tm = Int(t1 / 60.0F)
            ts = Int(t1 - tm * 60)
            timn = Str(th) + "h" + Str(tm) + "min" + Str(ts) + "s"
        Else
            ' With ktim zero or less, only the start time is recorded.
            Timst = tp
        End If
    End Sub

    Public Sub TmpFileIn()
        Const fz As String = "\OrdDiffEqua.tmp"
        Dim fxx As String
        Dim fxs As System.IO.StreamReader

        fxx = DirOpen + fz
        Try
            fxs = New System.IO.StreamReader(fxx)
            ' Lines are read in the same order TmpFileOut writes them. If the file is missing, Fm
            ' and Fy keep their values.
            Fm = fxs.ReadLine()
            Fy = fxs.ReadLine()
            fxs.Close()
        Catch
        End Try
    End Sub

    Public Sub TmpFileOut()
        Const fz As String = "\OrdDiffEqua.tmp"
        Dim fxx As String
        Dim fxs As System.IO.StreamWriter

        fxx = DirOpen + fz
        fxs = New System.IO.StreamWriter(fxx)
        fxs.WriteLine(Fm)
        fxs.WriteLine(Fy)
        fxs.Close()
    End Sub

    Public Sub UFileAddA()
        Dim k, kx As Integer

        kx = 0
        For k = 2 To 6
            ' When the name is found in slots 2 to 6, the earlier entries move down over it, so it
            ' appears only once. For example, with A,B,C and C added, the list becomes C,A,B. Slot
            ' 1 is not checked because the caller adds a name only when it differs from slot 1.
            If UFileA(k) = UFileA(0) Then
                kx = 1
                For kz = k - 1 To 0 Step -1
                    UFileA(kz + 1) = UFileA(kz)
                Next kz
                Exit For
            End If
        Next k
        If kx = 0 Then
            ' When the name is new, every entry moves down and the one in slot 6 is dropped.
            For k = 5 To 0 Step -1
                UFileA(k + 1) = UFileA(k)
            Next k
        End If
        Call UseFileAOut()
    End Sub

    Public Sub UseFileAIn()
        Const fz As String = "\OrdDiffFileA.tmp"
        Dim fxx As String
        Dim k As Integer
        Dim fxs As System.IO.StreamReader

        fxx = DirOpen + fz
        Try
            fxs = New System.IO.StreamReader(fxx)
            k = 0
            Do While fxs.Peek <> -1
                k = k + 1
                ' Lines fill the slots from 1 upward in file order.
                UFileA(k) = fxs.ReadLine()
            Loop
            fxs.Close()
        Catch
        End Try
    End Sub

    Public Sub UseFileAOut()
        Const fz As String = "\OrdDiffFileA.tmp"
        Dim fxx As String
        Dim k As Integer
        Dim fxs As System.IO.StreamWriter

        fxx = DirOpen + fz
        fxs = New System.IO.StreamWriter(fxx)
        For k = 1 To 6
            ' Writing stops at the first empty slot, so a short list writes fewer lines.
            If UFileA(k) = "" Then
                Exit For
            End If
            fxs.WriteLine(UFileA(k))
        Next k
        fxs.Close()
    End Sub

End Module
