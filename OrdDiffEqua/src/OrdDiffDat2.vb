''' <summary>
''' Lets the user edit two sets of coefficients in one grid: first N+1 "a" values kept in A, then
''' three "b" values kept in B, with KStage choosing which set is bound. Each Disp routine builds a
''' two-column DataTable from its array and binds it. The matching Store routine parses column 1
''' back into the array, so grid edits reach the arrays only when a Store runs. A paste saves the
''' value column in DataBuf before writing clipboard values into the array, which lets Cancel put
''' the saved values back. Button1 stores when an edit was seen and moves to the next stage; after
''' the last stage, it or Button2 opens OrdDiffDat1 and closes this form.
''' </summary>
Public Class OrdDiffDat2
    ''' <summary>
    ''' Values of the grid's value column saved before the last paste, indexed (column, row); only
    ''' column 1 is filled, and Nothing means there is no paste to undo.
    ''' </summary>
    Private DataBuf(,) As String
    ''' <summary>
    ''' Inum and Jnum hold the first visible row and column, taken before a paste so the rebuilt
    ''' grid reopens at the same scroll position.
    ''' </summary>
    Private Inum As Integer
    Private Jnum As Integer
    ''' <summary>
    ''' Set to 1 by any key press or mouse release in the grid; Button1 writes the grid back to the
    ''' arrays only when it is above zero.
    ''' </summary>
    Private Kchange As Integer
    Private KStage As Integer
    ''' <summary>
    ''' The table currently bound to DataGrid1. The Store routines read from it, so it must be the
    ''' table built by the Disp routine for the same stage.
    ''' </summary>
    Private Dtx As New DataTable()

    Private Sub ADatDisp()
        Dim DTbl As New DataTable()
        Dim Ix As Integer

        Label1.Text = "常微分方程式データの入力"
        Label2.Text = "Xベキ乗の各係数値を入力してください。"
        Label3.Visible = False
        DTbl.MinimumCapacity = N + 1
        DTbl.Columns.Add("係数名", GetType(String))
        DTbl.Columns.Add("係数値", GetType(String))
        For Ix = 0 To N
            Dim DRow As DataRow = DTbl.NewRow()
            ' Str puts a leading space before a non-negative number and LTrim removes it, giving
            ' names such as a0 and a1.
            DRow(0) = "a" & LTrim(Str(Ix))
            DRow(1) = A(Ix)
            DTbl.Rows.Add(DRow)
        Next Ix

        Me.Dtx = DTbl
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    Private Sub ADatStore()
        Dim Ix As Integer
        For Ix = 0 To N
            ' Val reads the leading numeric part of the text and gives 0 when there is none, so a
            ' blank or non-numeric cell stores 0.
            A(Ix) = CSng(Val(Dtx.Rows(Ix).Item(1)))
        Next Ix
    End Sub

    Private Sub BDatDisp()
        Dim DTbl As New DataTable()
        Dim Ix As Integer

        Label1.Text = "常微分方程式データの入力"
        Label2.Text = "XY項とYベキ乗の各係数値を入力してください。"
        Label3.Visible = True
        DTbl.MinimumCapacity = 3
        DTbl.Columns.Add("係数名", GetType(String))
        DTbl.Columns.Add("係数値", GetType(String))
        For Ix = 0 To 2
            Dim DRow As DataRow = DTbl.NewRow()
            DRow(0) = "b" & LTrim(Str(Ix))
            DRow(1) = B(Ix)
            DTbl.Rows.Add(DRow)
        Next Ix

        Me.Dtx = DTbl
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    Private Sub BDatStore()
        Dim Ix As Integer
        For Ix = 0 To 2
            B(Ix) = CSng(Val(Dtx.Rows(Ix).Item(1)))
        Next Ix
    End Sub

    Private Sub CancelTreat()
        ' Without an earlier paste nothing is saved, so Cancel does nothing.
        If DataBuf Is Nothing Then Exit Sub
        Select Case Me.KStage
            Case 0
                For Ix As Integer = 0 To N
                    ' KStage must still be the stage whose paste filled the buffer; Button1 clears
                    ' DataBuf when the stage changes, so this holds.
                    A(Ix) = CSng(Val(DataBuf(1, Ix)))
                Next Ix
                ADatDisp()
            Case 1
                For Ix As Integer = 0 To 2
                    B(Ix) = CSng(Val(DataBuf(1, Ix)))
                Next Ix
                BDatDisp()
        End Select
    End Sub

    Private Sub PasteTreat()
        Dim ColNum As Integer, DatIx As Integer, DatMax As Integer
        Dim FieldNum As Integer, Iy As Integer, Ix As Integer
        Dim Ia As Integer, Ja As Integer, Rowx As Integer, Coly As Integer
        Dim Base() As String, R() As String
        Dim RowDelim() As Char = New Char(0) {ControlChars.Lf}
        Dim Delim() As Char = New Char() {ControlChars.Tab, ","c}

        If Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) = False Then
            MsgBox("クリップボードのデータ形式が違います！", , "データエラー")
            Exit Sub
        Else
            ' Carriage returns are dropped and the text is split on line feeds, so both CR LF and
            ' bare LF line endings give one element per pasted row.
            Base = Clipboard.GetText.Replace(ControlChars.Cr, "").Split(RowDelim)
            '行数を得る
            Iy = Base.Length
            ' A block copied from a spreadsheet ends in a line break, which leaves one empty last
            ' element.
            If Base(Iy - 1) = "" Then Iy = Iy - 1
            '列数を得る
            ColNum = DataGrid1.CurrentCell.ColumnIndex
            ' Pasting starts at the current cell's row; the current column decides which pasted
            ' field lands in the value column.
            Rowx = DataGrid1.CurrentCell.RowIndex
            Inum = DataGrid1.FirstDisplayedScrollingRowIndex
            Jnum = DataGrid1.FirstDisplayedScrollingColumnIndex

            Select Case Me.KStage
                Case 0
                    ' Values typed since the last display are stored first, so they survive the
                    ' rebuild and become part of the saved state.
                    ADatStore()
                    DatMax = N
                Case 1
                    BDatStore()
                    DatMax = 2
            End Select
            '***変更前の内容を保持しておく
            Coly = 1
            ' One slot per data row; column 0 is allocated but left empty.
            ReDim DataBuf(0 To Coly, 0 To DatMax)
            For Ix = 0 To DatMax
                For Ia = 1 To Coly
                    DataBuf(Ia, Ix) = DataGrid1(Ia, Ix).Value
                Next
            Next
            '***
            For Ix = 0 To Iy - 1
                DatIx = Rowx + Ix
                ' Rows past the last coefficient are ignored. For example, with N = 2 and the
                ' cursor on row 1, a three-line paste fills rows 1 and 2 and stops at row 3.
                If DatIx > DatMax Then Exit For
                R = Base(Ix).Split(Delim)
                FieldNum = R.Length
                For Ja = 0 To FieldNum - 1
                    ' Only the field that falls in column 1 is used. With the cursor in column 0
                    ' the second field of each line is taken; in column 1 the first field is
                    ' taken. All other fields are dropped.
                    If ColNum + Ja = 1 Then
                        Select Case Me.KStage
                            Case 0
                                A(DatIx) = CSng(Val(R(Ja)))
                            Case 1
                                B(DatIx) = CSng(Val(R(Ja)))
                        End Select
                    End If
                Next
            Next
        End If
        '***
        Select Case Me.KStage
            Case 0
                ' Rebuilding the table from the arrays makes the pasted values appear.
                ADatDisp()
            Case 1
                BDatDisp()
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.Kchange > 0 Then
            Select Case Me.KStage
                Case 0
                    ADatStore()
                Case 1
                    BDatStore()
            End Select
        End If
        ' Stage 0 is the X coefficients and stage 1 the XY and Y coefficients. Reaching 2 returns
        ' to OrdDiffDat1.
        Me.KStage = Me.KStage + 1
        If Me.KStage < 2 Then
            ' The undo buffer and the scroll row belong to the first stage's grid, so they are
            ' dropped before the three b rows are shown.
            DataBuf = Nothing
            Inum = 0
            BDatDisp()
        Else
            Dim Frm As New OrdDiffDat1
            Frm.Show()
            Me.Close()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Leaves without a Store, so typed edits are lost, while values already written by a paste
        ' stay in the arrays.
        Dim Frm As New OrdDiffDat1
        Frm.Show()
        Me.Close()
    End Sub
    '起動処理
    Private Sub OrdDiffDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.KStage = 0
        ADatDisp()
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control Then
            If e.KeyCode = Keys.V Then
                PasteTreat()
            End If
        End If
        ' Any key, including navigation keys and Ctrl+V, marks the data as changed, both here and
        ' in OrdDiffCom.KdataChange.
        OrdDiffCom.KdataChange = 1
        Me.Kchange = 1
    End Sub


    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        OrdDiffCom.KdataChange = 1
        Me.Kchange = 1
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Puts the selected cells on the clipboard, including a text form, so Button4 can paste
        ' them back.
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        PasteTreat()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Reverts only the most recent paste, since DataBuf holds a single snapshot.
        CancelTreat()
    End Sub

End Class
