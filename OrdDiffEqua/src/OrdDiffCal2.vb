''' <summary>
''' Collects the x range, the division count and the starting value Y0 into the shared OrdDiffCom
''' fields, and on load fills the boxes back from them. The run button rejects a range whose upper
''' end is not above its lower end and a division count of zero or less, then opens OrdDiffCal3 and
''' closes. The other button goes back to OrdDiffCalc.
''' </summary>
Public Class OrdDiffCal2
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Val reads only the leading number and gives 0 for blank or non-numeric text. The values
        ' are stored before any check, so rejected input stays in OrdDiffCom.
        OrdDiffCom.XL = Val(TextBox1.Text)
        OrdDiffCom.XU = Val(TextBox2.Text)
        ' CInt rounds the value that Val reads, so "2.5" gives 2 and "0.4" gives 0, which the
        ' check below then rejects.
        OrdDiffCom.Ndiv = CInt(Val(TextBox3.Text))
        OrdDiffCom.Y0 = Val(TextBox4.Text)

        '範囲誤り
        If OrdDiffCom.XL >= OrdDiffCom.XU Then
            MsgBox("X範囲の最大値が最小値以下になっています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        If OrdDiffCom.Ndiv <= 0 Then
            MsgBox("X範囲の分割数が0以下になっています！", _
                   MsgBoxStyle.OkOnly, "計算条件エラー")
            Exit Sub
        End If

        Dim ORDC3 As OrdDiffCal3 = New OrdDiffCal3
        ORDC3.Show()

        Me.Close()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim FLC As New OrdDiffCalc
        FLC.Show()
        Me.Close()
    End Sub

    Private Sub OrdDiffCal2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox1.Text = Str(OrdDiffCom.XL)
        TextBox2.Text = Str(OrdDiffCom.XU)

        ' A zero count is replaced by 10 in OrdDiffCom itself, so the shared value is already 10
        ' even if the form is left without running.
        If OrdDiffCom.Ndiv = 0 Then
            OrdDiffCom.Ndiv = 10
        End If
        TextBox3.Text = Str(OrdDiffCom.Ndiv)
        TextBox4.Text = Str(OrdDiffCom.Y0)

    End Sub

End Class
