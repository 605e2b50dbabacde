Public Class SolvFDat1
	Inherits System.Windows.Forms.Form

	Dim Nb, Mb As Integer
	Private Sub MatDatSet()
		Dim I, J As Integer
		' Arrays are used from index 1. Values are copied out first because the reallocation below
		' discards them.
		Dim WK(Nb, 2 * Mb - 1) As Single
		Dim WF(Nb) As Single
		For I = 1 To Nb
			For J = 1 To 2 * Mb - 1
				WK(I, J) = Tk(I, J)
			Next J
			WF(I) = Tf(I)
		Next I

		Tk = New Single(N, 2 * Mhalf - 1) {}
		Tf = New Single(N) {}
		' Each value keeps its distance from the diagonal, which moves from column Mb to Mhalf;
		' values outside the new band are dropped.
		For I = 1 To Math.Min(Nb, N)
			For J = 1 To 2 * Mb - 1
				If Math.Abs(J - Mb) < Mhalf Then
					Tk(I, J - Mb + Mhalf) = WK(I, J)
				End If
			Next J
			Tf(I) = WF(I)
		Next I
	End Sub
	Private Sub SpecSet()
		Dim Wstr As String

		Wstr = Title
		Title = TextBox1.Text
		If Wstr <> Title Then
			KdataChange = 1
		End If
		N = CInt(Val(TextBox2.Text))
		Mhalf = CInt(Val(TextBox3.Text))
		If N <> Nb Or Mhalf <> Mb Then
			KdataChange = 1
		End If

		' Growth or a new band width reallocates, so existing coefficients are kept. When only N
		' shrinks, the larger arrays stay as they are.
		If N > Nb Or Mhalf <> Mb Then
			Call MatDatSet()
		End If

		' Nb and Mb must change only after MatDatSet, which still reads the old size.
		Nb = N
		Mb = Mhalf

	End Sub
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Call SpecSet()
		Dim Frm As New SolvFDat2
		Frm.Show()
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Call SpecSet()

		If MsgBox("ファイルへ保存しますか？", MsgBoxStyle.YesNo, "ファイル保存") = MsgBoxResult.Yes Then
			InOut = 1
			Dim Frm As New AnalDat6
			Frm.Show()
			Me.Close()
		End If

	End Sub

	Private Sub SolvFDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		TextBox1.Text = Title
		TextBox2.Text = LTrim(Str(N))
		TextBox3.Text = LTrim(Str(Mhalf))
		Nb = N
		Mb = Mhalf
	End Sub

End Class
