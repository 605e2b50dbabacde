''' <summary>
''' Lets the user edit the problem title and the equation count held in LineEquaCom, then opens
''' LineEqDat2, or opens AnalDat6 with InOut set to 1 if the user answers Yes to the prompt. Nb
''' keeps the count as it was on load, so that SpecSet can set KdataChange when the title or count
''' changes. When the count grows, SpecSet resizes Tk and Tf before Nb is updated.
''' </summary>
Public Class LineEqDat1
	Inherits System.Windows.Forms.Form

	Dim Nb As Integer
	''' <summary>
	''' Copies the first Nb rows and columns of Tk and Tf aside, reallocates both at the new N, and
	''' copies them back. For example, growing from 2 to 3 keeps the old 2×2 block and its
	''' right-hand sides, and the new entries start at zero. Index 0 is never used. SpecSet calls
	''' this only when N &gt; Nb, because the copy back runs to Nb.
	''' </summary>
	Private Sub MatDatSet()
		Dim I, J As Integer
		Dim WK(Nb, Nb) As Single
		Dim WF(Nb) As Single
		For I = 1 To Nb
			For J = 1 To Nb
				WK(I, J) = LineEquaCom.Tk(I, J)
			Next J
			WF(I) = LineEquaCom.Tf(I)
		Next I

		LineEquaCom.Tk = New Single(LineEquaCom.N, LineEquaCom.N) {}
		LineEquaCom.Tf = New Single(LineEquaCom.N) {}
		For I = 1 To Nb
			For J = 1 To Nb
				LineEquaCom.Tk(I, J) = WK(I, J)
			Next J
			LineEquaCom.Tf(I) = WF(I)
		Next I
	End Sub
	Private Sub SpecSet()
		Dim Wstr As String

		Wstr = LineEquaCom.Title
		LineEquaCom.Title = TextBox1.Text
		If Wstr <> LineEquaCom.Title Then
			LineEquaCom.KdataChange = 1
		End If
		LineEquaCom.N = CInt(Val(TextBox2.Text))
		If LineEquaCom.N <> Nb Then
			LineEquaCom.KdataChange = 1
		End If

		If LineEquaCom.N > Nb Then
			Call MatDatSet()
		End If

		' This runs after MatDatSet, so the copy above still uses the old size.
		Nb = LineEquaCom.N

	End Sub
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Call SpecSet()
		Dim Frm As New LineEqDat2
		Frm.Show()
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Call SpecSet()

		If MsgBox("ファイルへ保存しますか？", MsgBoxStyle.YesNo, "ファイル保存") = MsgBoxResult.Yes Then
			LineEquaCom.InOut = 1
			Dim Frm As New AnalDat6
			Frm.Show()
			Me.Close()
		End If

	End Sub

	Private Sub LineEqDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		TextBox1.Text = LineEquaCom.Title
		TextBox2.Text = LTrim(Str(LineEquaCom.N))
		Nb = LineEquaCom.N
	End Sub

End Class
