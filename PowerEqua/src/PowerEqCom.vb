Imports System.Drawing.Printing
''' <summary>
''' Holds the shared state and helpers of a polynomial equation solver. It reads and writes the
''' coefficient data file, evaluates the polynomial, finds a root by regula falsi, prints the lines
''' in ArrText page by page, times a run, and keeps options, the last-used names and a recent-file
''' list in files under DirOpen. N and A feed EquaValue, which ReguFalsCal calls repeatedly. DirOpen
''' must be set before any of the .tmp routines run, and TimCal must be called with ktim 0 before it
''' can report an elapsed time.
''' </summary>
Module PowerEqCom
    Public Timst As DateTime
    Public Title As String
    Public CalcRes As String
    Public ArrText As New ArrayList()
    ''' <summary>
    ''' Nline is the number of lines to print; Kindex is the next line to print and carries over
    ''' from one page to the next, so it must be reset before a new print job starts.
    ''' </summary>
    Public Nline, Kindex As Integer
    Public DirOpen As String
    Public Fm As String
    Public Fy As String
    Public KnewUFileA As Integer
    ''' <summary>
    ''' Slot 0 holds the name being added; slots 1 to 6 are the saved list, newest first.
    ''' </summary>
    Public UFileA(6) As String
    ''' <summary>
    ''' N is the degree, and A(i) multiplies x^i.
    ''' </summary>
    Public N As Integer, A() As Single
    Public EpsX As Single, DeltaX As Single
    Public XL As Single, XU As Single
    '-----------------------------------
    Public InOut As Integer
    Public KdataBackup, KdataChange As Integer
    '-----------------------------------
    Public Sub DfileInputU(ByVal fxx As String)
        ' The reader is opened outside the Try, so a missing file raises from here with nothing to
        ' close.
        Dim DReader As New IO.StreamReader(fxx)
        Dim Lx() As String, Tmpin As String
        Dim Ix As Integer
        '=================================
        Try
            Tmpin = DReader.ReadLine
            ' A comma is added so that a first line with none, or an empty file, reads as a wrong file.
            Lx = (Tmpin & ",").Split(",")
            ' The expected layout is a "name,PowerEqua" line, the title, a "label,N" line, two
            ' heading lines, and then N+1 "name,value" lines.
            If Lx(1) <> "PowerEqua" Then
                MsgBox("データファイルが違います！", MsgBoxStyle.OkOnly, "データエラー")
                DReader.Close()
                Exit Sub
            End If
            Title = DReader.ReadLine
            '--------------------------------------
            Tmpin = DReader.ReadLine
            Lx = Tmpin.Split(",")
            N = Lx(1)
            ' A holds N+1 coefficients, indexes 0 to N.
            ReDim A(N)
            '--------------------------------------
            DReader.ReadLine()
            ' Together with the line above, this skips the two heading lines that DfileOutU
            ' writes.
            DReader.ReadLine()
            For Ix = 0 To N
                Tmpin = DReader.ReadLine
                Lx = Tmpin.Split(",")
                A(Ix) = Lx(1)
            Next Ix
            DReader.Close()
        Catch
            ' A short or malformed file makes the reading fail; the reader is closed before
            ' the error goes on to the caller.
            DReader.Close()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes the same layout that DfileInputU reads back.
    ''' </summary>
    Public Sub DfileOutU(ByVal fxx As String)
        ' An existing file is overwritten.
        Dim DWriter As New IO.StreamWriter(fxx)
        Dim Tmpout As String
        Dim Ix As Integer
        '===================================
        Tmpout = "プログラム名,PowerEqua"
        DWriter.WriteLine(Tmpout)
        DWriter.WriteLine(Title)
        ' Str puts a leading space before a non-negative number, so N=3 gives "方程式の次数, 3".
        Tmpout = "方程式の次数," & Str(N)
        DWriter.WriteLine(Tmpout)
        DWriter.WriteLine("＜方程式データ＞")
        DWriter.WriteLine("係数名、係数値")
        For Ix = 0 To N
            ' LTrim removes that space so the names read a0, a1 and so on.
            Tmpout = "a" & LTrim(Str(Ix))
            Tmpout = Tmpout & ",   " & Str(A(Ix))
            DWriter.WriteLine(Tmpout)
        Next Ix
        DWriter.Close()
        Tmpout = "データをファイルへ保存しました。"
        MsgBox(Tmpout, MsgBoxStyle.OkOnly, "ファイル保存完了")
    End Sub
    '-----------------------------------
    Public Function EquaValue(ByVal xb As Single) As Single
        Dim Fanswer As Single
        Dim Ix As Integer
        '===============================
        Fanswer = A(0)
        For Ix = 1 To N
            Fanswer = Fanswer + A(Ix) * (xb ^ Ix)
        Next Ix
        EquaValue = Fanswer
    End Function
    '-----------------------------------
    Public Sub FileName(ByRef fxx As String, ByRef fxb As String)
        Dim Ix As Integer
        '======================================
        Ix = InStrRev(fxx, ".")
        ' The extension is cut only when the last dot lies after the last backslash, so "C:\a.b\c"
        ' is kept whole.
        If Ix > InStrRev(fxx, "\") Then
            fxb = Left(fxx, Ix - 1)
        Else
            fxb = fxx
        End If
    End Sub
    '-----------------------------------
    Public Sub OptFileIn()
        Dim Fnm As String
        Dim OReader As IO.StreamReader
        '=======================================
        Fnm = DirOpen & "\PowerEqMenu.tmp"
        ' A missing or unreadable options file leaves KdataBackup unchanged.
        Try
            OReader = New IO.StreamReader(Fnm)
            ' Val turns a non-numeric line into 0.
            KdataBackup = Val(OReader.ReadLine())
            OReader.Close()
        Catch
        End Try
    End Sub
    '-----------------------------------
    Public Sub OptFileOut()
        Dim Fnm As String
        '=======================================
        Fnm = DirOpen & "\PowerEqMenu.tmp"
        ' Unlike the reader, this has no Try, so a write failure goes on to the caller.
        Dim OWriter As New IO.StreamWriter(Fnm)
        OWriter.WriteLine(KdataBackup)
        OWriter.Close()
    End Sub
    '-----------------------------------
    Public Sub PDoc_PrintPage(ByVal sender As Object, _
   ByVal e As PrintPageEventArgs)
        Dim Font As New Font("ＭＳ ゴシック", 10)
        Dim linesPerPage As Integer
        Dim Tmpline As String
        Dim KAdjust As Integer = 0
        Dim yPos, xPos, TopMargin As Single
        Dim Ix, Jx As Integer
        '===========================================
        linesPerPage = e.MarginBounds.Height() / Font.GetHeight(e.Graphics)
        yPos = 0
        Jx = 0
        xPos = e.MarginBounds.Left
        TopMargin = e.MarginBounds.Top
        For Ix = 0 To linesPerPage - 1
            ' When the text runs out partway through the page, KAdjust marks that the job is
            ' finished.
            If Kindex < Nline Then
                Tmpline = ArrText.Item(Kindex)
                Kindex += 1
            Else
                KAdjust = 1
                Exit For
            End If
            ' Rows are placed by their index on this page, starting at the top margin.
            yPos = TopMargin + (Ix * Font.GetHeight(e.Graphics))
            e.Graphics.DrawString(Tmpline, Font, _
            Brushes.Black, xPos, yPos, New StringFormat())
        Next Ix
        ' Another page is requested only when this page filled up and lines remain.
        If KAdjust = 0 And Kindex < Nline Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        Font.Dispose()
    End Sub
    '-----------------------------------
    Public Sub ReguFalsCal(ByRef kh As Integer, ByVal eps As Single, ByRef xanswer As Single, ByVal xleft As Single, ByVal xright As Single)
        Dim Kk, Kmax As Integer
        Dim Xpre, Fleft, Fright As Single
        '===========================================
        Kmax = 100
        Kk = 0
        kh = -1
        While True
            ' The bracket must have end values of opposite sign; equal end values make the
            ' division below yield an infinite or NaN estimate rather than an error.
            Fleft = EquaValue(xleft)
            Fright = EquaValue(xright)
            ' Chord crossing point; for x^2-2 on [1,2]: (1*2 - 2*(-1)) / (2 - (-1)) = 1.333.
            xanswer = (xleft * Fright - xright * Fleft) / (Fright - Fleft)
            ' Replacing the endpoint whose value has the same sign keeps the root bracketed.
            If EquaValue(xanswer) * Fright > 0 Then
                xright = xanswer
            Else
                xleft = xanswer
            End If
            ' This check comes after the update, so the last estimate is kept in xanswer even when
            ' the loop gives up.
            If Kk = Kmax Then
                Exit While
            End If
            ' The first pass has no previous estimate to compare with.
            If Kk > 0 Then
                If Math.Abs(xanswer - Xpre) < eps Then
                    kh = 0
                    Exit Sub
                End If
            End If
            Kk = Kk + 1
            Xpre = xanswer
        End While
    End Sub
    '-----------------------------------
    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        Dim TimT As DateTime
        Dim Hours, Minutes, Seconds As Single
        '==========================================
        TimT = Now
        ' A ktim of 0 or less records the start time; a positive ktim formats the time since then.
        If ktim > 0 Then
            Seconds = DateDiff(DateInterval.Second, Timst, TimT)
            ' For 3725 seconds this gives 1 hour, then 2 minutes and 5 seconds, shown as " 1h 2min
            ' 5s" because of Str's leading spaces.
            Hours = Int(Seconds / 3600)
            Seconds = Seconds - Hours * 3600
            Minutes = Int(Seconds / 60)
            Seconds = Int(Seconds - Minutes * 60)
            timn = Str(Hours) + "h" + Str(Minutes) + "min" + Str(Seconds) + "s"
        Else
            Timst = TimT
        End If
    End Sub
    '-----------------------------------
    Public Sub TmpFileIn()
        Dim Fnm As String
        '=================================
        Fnm = DirOpen & "\PowerEqua.tmp"
        ' A missing file leaves Fm and Fy unchanged.
        Try
            Dim fReader As New IO.StreamReader(Fnm)
            ' Both lines are read back in the order TmpFileOut wrote them.
            Fm = fReader.ReadLine()
            Fy = fReader.ReadLine()
            fReader.Close()
        Catch
        End Try
    End Sub
    '-----------------------------------
    Public Sub TmpFileOut()
        Dim Fnm As String
        '==================================
        Fnm = DirOpen & "\PowerEqua.tmp"
        Dim fWriter As New IO.StreamWriter(Fnm)
        fWriter.WriteLine(Fm)
        fWriter.WriteLine(Fy)
        fWriter.Close()
    End Sub
    '-----------------------------------
    Public Sub UFileAddA()
        Dim Kx, Ix As Integer
        '=====================================
        Kx = 0
        For Ix = 2 To 6
            If UFileA(Ix) = UFileA(0) Then
                For Jx = Ix - 1 To 0 Step -1
                    UFileA(Jx + 1) = UFileA(Jx)
                Next Jx
                Kx = 1
                Exit For
            End If
        Next Ix
        If Kx = 0 Then
            ' With no match, every entry moves down one place and slot 6 is dropped.
            For Ix = 5 To 0 Step -1
                UFileA(Ix + 1) = UFileA(Ix)
            Next Ix
        End If
        ' The list is saved each time an entry is added.
        Call UseFileAOut()
    End Sub
    '-----------------------------------
    Public Sub UseFileAIn()
        Dim FIn As String
        Dim FxReader As IO.StreamReader
        Dim Ix As Integer
        '================================
        FIn = DirOpen & "\PowerEquaFileA.tmp"
        Try
            FxReader = New IO.StreamReader(FIn)
            ' Entries start at index 1; a missing file leaves the list unchanged.
            Ix = 0
            While FxReader.Peek <> -1
                Ix = Ix + 1
                ' A file with more than six lines fills slots 1 to 6, and the seventh read raises
                ' an error that the empty Catch ignores.
                UFileA(Ix) = FxReader.ReadLine()
            End While
            FxReader.Close()
        Catch
        End Try
    End Sub
    '-----------------------------------
    Public Sub UseFileAOut()
        Dim FOut As String
        Dim FxWriter As IO.StreamWriter
        Dim Ix As Integer
        '==========================================
        FOut = DirOpen & "\PowerEquaFileA.tmp"
        FxWriter = New IO.StreamWriter(FOut)
        For Ix = 1 To 6
            ' Writing stops at the first empty slot, so the file holds no blank lines.
            If UFileA(Ix) = "" Then Exit For
            FxWriter.WriteLine(UFileA(Ix))
        Next
        FxWriter.Close()
    End Sub
End Module
