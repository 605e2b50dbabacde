Imports System.IO
''' <summary>
''' Runs the root search on load, writes the report and shows a summary.
''' </summary>
Public Class PowerEqCal3

    Private Sub ResFile(ByVal sw As StreamWriter)
        sw.WriteLine("＜＜１元高次方程式計算の結果＞＞")
        sw.WriteLine(PowerEqCom.Title)
        sw.WriteLine("［入力データファイル］," & PowerEqCom.Fm)
        sw.WriteLine("X範囲の下限値," & Str(PowerEqCom.XL))
        sw.WriteLine("X範囲の上限値," & Str(PowerEqCom.XU))
        sw.WriteLine("X探索の増分," & Str(PowerEqCom.DeltaX))
        sw.WriteLine("X解の許容誤差," & Str(PowerEqCom.EpsX))
        sw.WriteLine("------------------------------------------------------------")
        PowerEqCom.CalcRes = "＜方程式の解＞" & vbCrLf & "解番号、   解、   f(解)"
        sw.WriteLine(PowerEqCom.CalcRes)
    End Sub

    Private Sub ResFile1(ByVal I As Integer, ByVal Xroot As Single, ByVal sw As StreamWriter)
        Dim Str1 As String

        Str1 = Str$(I) & ",   " & Str$(Xroot) & ",   " & Str$(PowerEqCom.EquaValue(Xroot))
        sw.WriteLine(Str1)
        ' Only the first ten roots go into the message box text; the file gets all of them.
        If (I < 11) Then
            PowerEqCom.CalcRes = PowerEqCom.CalcRes & vbCrLf & Str1
        ElseIf (I = 11) Then
            PowerEqCom.CalcRes = PowerEqCom.CalcRes & vbCrLf & "以下省略"
        End If
    End Sub

    ''' <summary>
    ''' Steps x from XL to XU by DeltaX; a step whose ends differ in sign is narrowed by regula
    ''' falsi, and a step starting exactly on a root gives that point.
    ''' </summary>
    Private Sub PowerEqCal3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim X, Xn, Xroot, Fl, Fr As Single
        Dim Kh, Nroot, Nfail As Integer
        Dim Msg As String
        Dim ST As String
        Dim Sw As StreamWriter

        Me.Show()
        ST = ""
        PowerEqCom.TimCal(0, ST)
        Label1.Text = "計算実施中！"
        Label2.Text = "しばらくお待ちください。"
        Label3.Text = ""
        Me.Refresh()

        ' A report that can't be written, as in a folder the user may only read, is reported and
        ' the form closes before the calculation.
        Try
            Sw = New StreamWriter(PowerEqCom.Fy)
        Catch
            MsgBox("計算結果ファイルが開けません！", , "オープンエラー")
            Me.Close()
            Exit Sub
        End Try
        ResFile(Sw)
        Nroot = 0
        X = PowerEqCom.XL
        Do While X < PowerEqCom.XU
            Xn = X + PowerEqCom.DeltaX
            If Xn > PowerEqCom.XU Then Xn = PowerEqCom.XU
            Fl = PowerEqCom.EquaValue(X)
            Fr = PowerEqCom.EquaValue(Xn)
            If Fl = 0 Then
                Nroot = Nroot + 1
                ResFile1(Nroot, X, Sw)
            ElseIf Fl * Fr < 0 Then
                PowerEqCom.ReguFalsCal(Kh, PowerEqCom.EpsX, Xroot, X, Xn)
                If Kh = 0 Then
                    Nroot = Nroot + 1
                    ResFile1(Nroot, Xroot, Sw)
                Else
                    Nfail = Nfail + 1
                    Msg = "X＝" & Str$(X) & " ～" & Str$(Xn) & "  収束しません"
                    Sw.WriteLine(Msg)
                    PowerEqCom.CalcRes = PowerEqCom.CalcRes & vbCrLf & Msg
                End If
            End If
            X = Xn
        Loop
        ' XU is no step's left end, so a root lying exactly on it is taken here.
        If PowerEqCom.EquaValue(PowerEqCom.XU) = 0 Then
            Nroot = Nroot + 1
            ResFile1(Nroot, PowerEqCom.XU, Sw)
        End If
        If Nroot + Nfail = 0 Then
            Msg = "X範囲内に解は見つかりませんでした。"
            Sw.WriteLine(Msg)
            PowerEqCom.CalcRes = PowerEqCom.CalcRes & vbCrLf & Msg
        End If
        Sw.WriteLine("------------------------------------------------------------")
        PowerEqCom.TimCal(1, ST)
        Msg = "END   " & ST
        Sw.WriteLine(Msg)
        Sw.Close()
        Label1.Text = "計算終了！"
        Label2.Text = "計算結果をファイルへ出力しました。"
        Label3.Text = Msg
        Msg = "計算が終了しました。" & vbCrLf & PowerEqCom.CalcRes
        Me.BringToFront()
        MsgBox(Msg, , "計算確認")
        Me.Close()

    End Sub
End Class
