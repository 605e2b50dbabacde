Public Class OrdDiffDat1
	Inherits System.Windows.Forms.Form

	Dim Nb As Integer
	Private Sub SpecSet()
		Dim Wstr As String

		Wstr = OrdDiffCom.Title
		OrdDiffCom.Title = TextBox1.Text
		If Wstr <> OrdDiffCom.Title Then
			OrdDiffCom.KdataChange = 1
		End If
		OrdDiffCom.N = CInt(Val(TextBox2.Text))
		If OrdDiffCom.N <> Nb Then
			OrdDiffCom.KdataChange = 1
		End If

		' Only growth reallocates, and Preserve keeps the coefficients already entered. When N
		' shrinks, the larger array stays as it is.
		If OrdDiffCom.N > Nb Then
			ReDim Preserve OrdDiffCom.A(OrdDiffCom.N)
		End If

		Nb = OrdDiffCom.N

	End Sub
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Call SpecSet()
		Dim Frm As New OrdDiffDat2
		Frm.Show()
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Call SpecSet()

		If MsgBox("ファイルへ保存しますか？", MsgBoxStyle.YesNo, "ファイル保存") = MsgBoxResult.Yes Then
			OrdDiffCom.InOut = 1
			Dim Frm As New AnalDat6
			Frm.Show()
			Me.Close()
		End If

	End Sub

	Private Sub OrdDiffDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		TextBox1.Text = OrdDiffCom.Title
		TextBox2.Text = LTrim(Str(OrdDiffCom.N))
		Nb = OrdDiffCom.N
		' Before any file is read there are no coefficients yet.
		If OrdDiffCom.A Is Nothing Then ReDim OrdDiffCom.A(Nb)
	End Sub

End Class
