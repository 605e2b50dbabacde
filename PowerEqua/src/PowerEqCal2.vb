Public Class PowerEqCal2
    ''' <summary>
    ''' Val turns non-numeric text into 0, and the values land in shared PowerEqCom fields before
    ''' any check, so rejected entries stay stored there.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PowerEqCom.XL = Val(TextBox1.Text)
        PowerEqCom.XU = Val(TextBox2.Text)
        PowerEqCom.DeltaX = Val(TextBox3.Text)
        PowerEqCom.EpsX = Val(TextBox4.Text)

        '範囲誤り
        If PowerEqCom.XL >= PowerEqCom.XU Then
            MsgBox("X範囲MAXがX範囲MIN以下になっています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        If PowerEqCom.DeltaX <= 0 Then
            MsgBox("X探索の増分が0以下になっています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        ' A step wider than the whole range is refused; for example XL=0, XU=1 and DeltaX=2 gives
        ' 2 > 1.
        If PowerEqCom.DeltaX > PowerEqCom.XU - PowerEqCom.XL Then
            MsgBox("X探索の増分がX範囲をオーバーしています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        If PowerEqCom.EpsX <= 0 Then
            MsgBox("X解の許容誤差が0以下になっています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        ' Only reached when all four checks pass. The next form then runs with the validated
        ' PowerEqCom values.
        Dim POWEC3 As PowerEqCal3 = New PowerEqCal3
        POWEC3.Show()

        Me.Close()
    End Sub


    ''' <summary>
    ''' Going back leaves the text boxes unread, so PowerEqCom keeps whatever it held before.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim FLC As New PowerEqCalc
        FLC.Show()
        Me.Close()
    End Sub

    Private Sub PowerEqCal2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox1.Text = Str(PowerEqCom.XL)
        TextBox2.Text = Str(PowerEqCom.XU)

        ' Zero counts as unset: DeltaX defaults to 0.5 and EpsX to 0.0001, written back to
        ' PowerEqCom before display.
        If PowerEqCom.DeltaX = 0 Then
            PowerEqCom.DeltaX = 0.5
        End If
        TextBox3.Text = Str(PowerEqCom.DeltaX)

        If PowerEqCom.EpsX = 0 Then
            PowerEqCom.EpsX = 0.0001
        End If
        TextBox4.Text = Str(PowerEqCom.EpsX)

    End Sub

End Class
