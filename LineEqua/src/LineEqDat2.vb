''' <summary>
''' Shows the coefficients in LineEquaCom.Tk and the right-hand side in Tf as a grid table, and
''' writes the grid text back into them through Val. Pasting first saves the current grid into the
''' arrays and snapshots the grid text into DataBuf. It then writes the clipboard values over the
''' arrays from the current cell and rebuilds the table. Cancel reloads the arrays from that
''' snapshot. Inum and Jnum keep the scroll position across rebuilds, and Kchange tells the first
''' button to store grid edits before going back to LineEqDat1.
''' </summary>
Public Class LineEqDat2
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Indexed as (grid column, grid row), where grid row IX is equation IX+1 and column 0 is left
	''' unused. It stays Nothing until the first paste, so Cancel does nothing before that.
	''' </summary>
	Private DataBuf(,) As String
    Private Inum, Jnum, Kchange As Integer
    Dim Dtx As New DataTable

    ''' <summary>
    ''' Builds a new table on every call. Column 0 holds the row number, columns 1 to N hold Tk(I,
    ''' J), and column N+1 holds Tf(I). Table row I-1 is equation I.
    ''' </summary>
    Private Sub AmatDatDisp()
        Dim I, J As Integer
		Dim WDX As New DataTable
        Dim WStr1 As String

        Label1.Text = "方程式データの入力"
        WStr1 = "係数行列と右辺を入力してください。"
		Label2.Text = WStr1


		WDX.MinimumCapacity = LineEquaCom.N

		WDX.Columns.Add("行番号", GetType(String))
		For J = 1 To LineEquaCom.N
			WStr1 = "列" & Str(J)
            WDX.Columns.Add(WStr1, GetType(String))
		Next J
		WStr1 = "右辺"
		WDX.Columns.Add(WStr1, GetType(String))

		For I = 1 To LineEquaCom.N
			Dim DR As DataRow = WDX.NewRow()
			DR(0) = Str(I)
			For J = 1 To LineEquaCom.N
				DR(J) = LineEquaCom.Tk(I, J)
			Next J
			DR(LineEquaCom.N + 1) = Str(LineEquaCom.Tf(I))
			WDX.Rows.Add(DR)
		Next I

        Dtx = WDX
        DataGrid1.DataSource = Dtx
        ' Inum and Jnum stay zero until a paste records the scroll position, so a plain load shows
        ' the top-left corner.
        Me.DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum        '少しだけデータがずれて見えるがそのままにしておく
    End Sub

    ''' <summary>
    ''' Reads Dtx, which is bound to the grid, so edits typed in the grid are read from it. Val
    ''' turns blank or non-numeric text into 0.
    ''' </summary>
    Private Sub AmatDatStore()
        Dim I, J, IX As Integer

        For I = 1 To LineEquaCom.N
            IX = I - 1
            For J = 1 To LineEquaCom.N
                LineEquaCom.Tk(I, J) = Val(Dtx.Rows(IX).Item(J))
            Next J
            LineEquaCom.Tf(I) = Val(Dtx.Rows(IX).Item(LineEquaCom.N + 1))
        Next I
    End Sub

    Private Sub CancelTreat()
        Dim I, J, IX As Integer
        If DataBuf Is Nothing Then Exit Sub
        For I = 1 To LineEquaCom.N
            IX = I - 1
            For J = 1 To LineEquaCom.N
                LineEquaCom.Tk(I, J) = Val(DataBuf(J, IX))
            Next J
            LineEquaCom.Tf(I) = Val(DataBuf(LineEquaCom.N + 1, IX))
        Next I

        Call AmatDatDisp()
    End Sub

    ''' <summary>
    ''' With N=3, the current cell at row 1, column 2, and "1\t2\n3\t4\n" pasted, the records are
    ''' "1\t2", "3\t4" and "", so RowBui is 2. This sets Tk(2,2)=1, Tk(2,3)=2, Tk(3,2)=3 and
    ''' Tk(3,3)=4. Fields landing in column 0 or past column N+1 are skipped, and rows past N-1 are
    ''' dropped.
    ''' </summary>
    Private Sub PasteTreat()
        Dim I, J, IX, JX, RowMax, ColMax, RowBui, ColBui, IIS, rowi As Integer
        Dim Records() As String
        Dim Fields() As String
        ' Carriage returns are stripped first, so CRLF and LF rows split on LF alone.
        Dim RowC() As Char = {ControlChars.Lf}
        Dim ColC() As Char = {ControlChars.Tab, ","c}

        ' クリップボードにテキスト形式のデータがない場合
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) = False Then
            ' メッセージを表示して終了
            MsgBox("クリップボードのデータ形式が違います！", vbOKOnly, "データエラー")
            Exit Sub
        End If

        ' クリップボードのデータ取得
        Records = Clipboard.GetText().Replace(vbCr, "").Split(RowC)

        ' 行数
        RowBui = Records.Length
        ' A block copied from a spreadsheet ends in a line break, which leaves one empty last record.
        If Records(RowBui - 1) = "" Then RowBui = RowBui - 1
        ' 列数
        ColBui = DataGrid1.CurrentCell.ColumnIndex ' セルの列インデックス
        ' 行数
        rowi = DataGrid1.CurrentCell.RowIndex   ' セルの行インデックス

        Inum = DataGrid1.FirstDisplayedScrollingRowIndex
        Jnum = DataGrid1.FirstDisplayedScrollingColumnIndex

        ' Typed edits are saved first, because the rebuild at the end would discard them.
        Call AmatDatStore()

        ' 行数
        RowMax = LineEquaCom.N - 1
        ' 列数
        ColMax = LineEquaCom.N + 1
        ' The snapshot is taken after storing, so Cancel returns to the grid as it was just before
        ' this paste.
        ReDim DataBuf(ColMax, RowMax)
        For IX = 0 To RowMax
            For JX = 1 To ColMax
                DataBuf(JX, IX) = CStr(DataGrid1(JX, IX).Value)
            Next JX
        Next IX

        For IX = 0 To RowBui - 1

            I = rowi + IX
            If I > RowMax Then Exit For
            IIS = I + 1
            Fields = Records(IX).Split(ColC)

            For JX = 0 To Fields.Length - 1

                J = ColBui + JX
                If J <= LineEquaCom.N And J > 0 Then
                    LineEquaCom.Tk(IIS, J) = Val(Fields(JX))
                ElseIf J = LineEquaCom.N + 1 Then
                    LineEquaCom.Tf(IIS) = Val(Fields(JX))
                End If

            Next

        Next
        Call AmatDatDisp()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Kchange > 0 Then
            Call AmatDatStore()
        End If
        Dim Frm As New LineEqDat1
        Frm.Show()
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Frm As New LineEqDat1
        Frm.Show()
        Me.Close()
    End Sub

	Private Sub LineEqDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Call AmatDatDisp()

	End Sub
    ''' <summary>
    ''' Every key press and mouse release marks the data as changed, whether or not a value was
    ''' actually edited.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control Then
            If e.KeyCode = Keys.V Then
                Call PasteTreat()
            End If
        End If
        LineEquaCom.KdataChange = 1
        Kchange = 1
    End Sub
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        LineEquaCom.KdataChange = 1
        Kchange = 1
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Copies the selected cells to the clipboard in the grid's own text form, which PasteTreat
        ' can read back.
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent())
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call PasteTreat()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call CancelTreat()
    End Sub

End Class
