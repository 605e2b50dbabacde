''' <summary>
''' Edits the title, the degree N and the coefficients A(0) to A(N) held in PowerEqCom, showing the
''' coefficients in a two-column grid. SpecSet copies the grid and text boxes back into PowerEqCom
''' and sets KdataChange when the title or degree differs; ADatDisp then rebuilds the grid for the
''' current N. Nb holds the degree the grid was built for, so SpecSet must run before ADatDisp.
''' Saving goes through AnalDat6 with InOut set to 1.
''' </summary>
Public Class PowerEqDat1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The grid shown has Nb + 1 rows, from a0 to aNb.
	''' </summary>
	Dim Nb As Integer
	Dim Dtx As New DataTable

	Private Sub ADatDisp()
		Dim DTbl As New DataTable()
		Dim Ix As Integer

		' One row per coefficient a0 to aN.
		DTbl.Columns.Add("係数名", GetType(String))
		DTbl.Columns.Add("係数値", GetType(String))
		For Ix = 0 To PowerEqCom.N
			Dim DRow As DataRow = DTbl.NewRow()
			DRow(0) = "a" & LTrim(Str(Ix))
			DRow(1) = PowerEqCom.A(Ix)
			DTbl.Rows.Add(DRow)
		Next Ix
		Dtx = DTbl
		DataGrid1.DataSource = Dtx
	End Sub
	Private Sub SpecSet()
		Dim Wstr As String
		Dim Ix As Integer

		' The grid still holds Nb + 1 coefficients, so they are stored before N changes.
		For Ix = 0 To Nb
			' Val turns text that is not a number into 0.
			PowerEqCom.A(Ix) = Val(Dtx.Rows(Ix).Item(1))
		Next Ix
		Wstr = PowerEqCom.Title
		PowerEqCom.Title = TextBox1.Text
		If Wstr <> PowerEqCom.Title Then
			PowerEqCom.KdataChange = 1
		End If
		' CInt rounds, so "2.6" gives a degree of 3, and text that is not a number gives 0.
		PowerEqCom.N = CInt(Val(TextBox2.Text))
		If PowerEqCom.N <> Nb Then
			PowerEqCom.KdataChange = 1
		End If

		' Only growth reallocates, and Preserve keeps the coefficients already entered.
		If PowerEqCom.N > Nb Then
			' A smaller degree keeps the array as it is: going from 4 to 2 leaves A(3) and A(4) in
			' place, but ADatDisp shows only a0 to a2.
			ReDim Preserve PowerEqCom.A(PowerEqCom.N)
		End If
		Nb = PowerEqCom.N

	End Sub
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Call SpecSet()
		Call ADatDisp()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Call SpecSet()

		If MsgBox("ファイルへ保存しますか？", MsgBoxStyle.YesNo, "ファイル保存") = MsgBoxResult.Yes Then
			' AnalDat6 reads InOut in its Load handler, so the value must be set before Show.
			PowerEqCom.InOut = 1
			Dim Frm As New AnalDat6
			Frm.Show()
			Me.Close()
		End If

	End Sub

	Private Sub PowerEqDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		TextBox1.Text = PowerEqCom.Title
		TextBox2.Text = LTrim(Str(PowerEqCom.N))
		Nb = PowerEqCom.N
		' Before any file is read there are no coefficients yet.
		If PowerEqCom.A Is Nothing Then ReDim PowerEqCom.A(Nb)
		Call ADatDisp()
	End Sub

	Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
		' Any key in the grid, including arrow keys, counts as a change.
		PowerEqCom.KdataChange = 1
	End Sub

End Class
