' Shows the band of an unsymmetric coefficient matrix Tk and its right-hand side Tf in an editable
' grid, writes edits back, and pastes clipboard blocks into it. AmatDatDisp builds a DataTable
' from Tk and Tf, and AmatDatStore reads the band cells back from it with Val. PasteTreat first
' commits pending grid edits, snapshots the grid into DataBuf, writes pasted values straight into
' Tk and Tf, then redisplays. CancelTreat restores Tk and Tf from that snapshot. Inum and Jnum
' carry the scroll position across each rebuild of the table.
Option Explicit On

Public Class SolvFDat2
    ''' <summary>
    ''' Indexed (grid column, 0-based row). Filled by PasteTreat just before each paste and read by
    ''' CancelTreat; it stays Nothing until the first paste.
    ''' </summary>
    Dim DataBuf(,) As String  'ｸﾘｯﾌﾟﾎﾞｰﾄﾞﾃﾞｰﾀの一時格納
    ''' <summary>
    ''' Scroll position saved by PasteTreat and reapplied by AmatDatDisp; both are 0 until a paste
    ''' happens.
    ''' </summary>
    Dim Inum, Jnum As Integer 'データグリッドの位置記録
    ''' <summary>
    ''' Set to 1 by any key or mouse-up in the grid; Button1 writes the grid back only when it is
    ''' set.
    ''' </summary>
    Dim Kchange As Integer    'データグリッドの変更が発生したか？
    ''' <summary>
    ''' AmatDatStore reads from this table, so it must be the one built by the latest AmatDatDisp.
    ''' </summary>
    Dim Dtx As New DataTable  'データテーブル（表の橋渡し）

    Private Sub AmatDatDisp()
        '***係数マトリックスのデータをデータグリッドへ表示する***

        Dim Dt1 As New DataTable
        Dim CCnum, RRnum, JJnum As Integer
        Dim Headname1 As String

        Label1.Text = "方程式データの入力"
        Headname1 = "非対称係数行列と右辺を入力してください。"
        Headname1 = Headname1 + " * 印への入力は無効です。"
        Label2.Text = Headname1

        'ヘッダーラベル
        Dt1.MinimumCapacity = N
        ' Column 0 holds the row number, columns 1 to N the matrix columns and column N+1 the
        ' right side, so a grid column index equals the matrix column number.
        Dt1.Columns.Add("行番号", GetType(String))
        For CCnum = 1 To N
            Headname1 = "列" + Str(CCnum)
            Dt1.Columns.Add(Headname1, GetType(String))
        Next CCnum
        Headname1 = "右辺"
        Dt1.Columns.Add(Headname1, GetType(String))

        '行番号
        For RRnum = 1 To N
            Dim Dr1 As DataRow = Dt1.NewRow
            Dr1(0) = Str(RRnum)

            ' 列 値
            For CCnum = 1 To Mhalf
                ' Row RRnum keeps column j at Tk(RRnum, j - RRnum + Mhalf), with the diagonal at
                ' Mhalf. With N=5 and Mhalf=2, row 3 shows columns 2, 3 and 4 from Tk(3,1),
                ' Tk(3,2) and Tk(3,3).
                JJnum = RRnum + CCnum - 1
                If JJnum <= N Then
                    Dr1(JJnum) = Str(Tk(RRnum, Mhalf + CCnum - 1))
                End If

                If CCnum < Mhalf Then
                    JJnum = RRnum - CCnum
                    If JJnum > 0 Then
                        Dr1(JJnum) = Str(Tk(RRnum, Mhalf - CCnum))
                    End If
                End If
            Next CCnum

            '＊
            JJnum = RRnum + Mhalf - 1
            ' Cells outside the band get "*"; in that example row 3 has "*" in columns 1 and 5.
            If JJnum < N Then
                For CCnum = JJnum + 1 To N
                    Dr1(CCnum) = "*"
                Next CCnum
            End If

            '＊
            JJnum = RRnum - Mhalf
            If JJnum > 0 Then
                For CCnum = 1 To JJnum
                    Dr1(CCnum) = "*"
                Next CCnum
            End If

            Dr1(N + 1) = Str(Tf(RRnum))
            Dt1.Rows.Add(Dr1)
        Next RRnum

        Dtx = Dt1
        'データグリッドへのデータバインディング
        DataGrid1.DataSource = Dtx
        'スクロールバーの位置設定
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    Private Sub AmatDatStore()
        '***データグリッドのデータをデータソースへ返送***

        Dim RRnum, CCnum, JMnum, JJnum As Integer

        '数値への変換とコピー
        For RRnum = 1 To N
            ' CCnum is the 0-based table row of equation RRnum.
            CCnum = RRnum - 1
            ' Visits the same band cells as AmatDatDisp, so "*" cells are never read back.
            For JMnum = 1 To Mhalf
                JJnum = RRnum + JMnum - 1
                If JJnum <= N Then
                    Tk(RRnum, Mhalf + JMnum - 1) = Val(Dtx.Rows(CCnum).Item(JJnum))
                End If

                If JMnum < Mhalf Then
                    JJnum = RRnum - JMnum
                    If JJnum > 0 Then
                        Tk(RRnum, Mhalf - JMnum) = Val(Dtx.Rows(CCnum).Item(JJnum))
                    End If
                End If
            Next JMnum
            Tf(RRnum) = Val(Dtx.Rows(CCnum).Item(N + 1))
        Next RRnum

    End Sub

    Private Sub CancelTreat()
        '**貼り付けの取り消し**
        Dim RRnum, CCnum, JMnum, JJnum As Integer

        ' Without a prior paste there is no snapshot to restore.
        If DataBuf Is Nothing Then
            Exit Sub
        End If

        '数値への変換とコピー
        For RRnum = 1 To N
            CCnum = RRnum - 1
            For JMnum = 1 To Mhalf
                JJnum = RRnum + JMnum - 1
                If JJnum <= N Then
                    ' DataBuf holds the grid text from before the last paste; Val turns it back
                    ' into numbers. Repeated cancels restore the same snapshot.
                    Tk(RRnum, Mhalf + JMnum - 1) = Val(DataBuf(JJnum, CCnum))
                End If

                If JMnum < Mhalf Then
                    JJnum = RRnum - JMnum
                    If JJnum > 0 Then
                        Tk(RRnum, Mhalf - JMnum) = Val(DataBuf(JJnum, CCnum))
                    End If
                End If
            Next JMnum
            Tf(RRnum) = Val(DataBuf(N + 1, CCnum))
        Next RRnum

        AmatDatDisp()
    End Sub

    Private Sub PasteTreat()
        '**貼り付けボタン**
        Dim RRnum, JJnum, Jstart, Jfin, RowPos, ColPos As Integer
        Dim RowTop, ColTop, RRlast, RRfin, CCnum As Integer

        '貼り付け対象のデータの読み取り
        Dim delm1() As Char = {vbLf}
        Dim delm2() As Char = {vbTab, ","}
        Dim data1 As IDataObject
        Dim Records() As String
        Dim Fields() As String
        data1 = Clipboard.GetDataObject()
        If data1.GetDataPresent(DataFormats.Text) Then
            ' Removing CR makes CRLF line ends split on LF alone. Each element is one pasted row.
            Records = Clipboard.GetText().Replace(vbCr, "").Split(delm1)
            RRfin = Records.Length
            ' A block copied from a spreadsheet ends in a line break, which leaves one empty last
            ' element.
            If Records(RRfin - 1) = "" Then RRfin = RRfin - 1

            ' The current cell is the top-left corner of the pasted block.
            ColTop = DataGrid1.CurrentCell.ColumnIndex
            RowTop = DataGrid1.CurrentCell.RowIndex
            Inum = DataGrid1.FirstDisplayedScrollingRowIndex
            Jnum = DataGrid1.FirstDisplayedScrollingColumnIndex

            'データグリッドのデータをデータソースへ返送
            AmatDatStore()

            '貼り付け対象較差の一時確保
            RRlast = N - 1
            JJnum = N + 1
            ' Taken after AmatDatStore, so a cancel also keeps grid edits made before the paste.
            ReDim DataBuf(JJnum, RRlast)
            For RRnum = 0 To RRlast
                For CCnum = 1 To JJnum
                    DataBuf(CCnum, RRnum) = DataGrid1.Item(CCnum, RRnum).Value
                Next CCnum
            Next RRnum

            '貼り付け対象
            For RRnum = 0 To RRfin - 1
                ' RowPos is the 0-based grid row; pasted lines past the last equation are dropped.
                RowPos = RowTop + RRnum
                If RowPos > RRlast Then
                    Exit For
                End If

                JJnum = RowPos + 1
                ' Jstart and Jfin clamp the band of equation JJnum to columns 1 to N.
                Jstart = JJnum - Mhalf + 1
                If Jstart < 1 Then
                    Jstart = 1
                End If
                Jfin = JJnum + Mhalf - 1
                If Jfin > N Then
                    Jfin = N
                End If

                'テキスト分割
                Fields = Records(RRnum).Split(delm2)

                'データグリッドデータコピー 
                For CCnum = 0 To Fields.Length - 1
                    ' With N=5, Mhalf=2, current cell at row 1, column 2 and text "7<tab>8<tab>9":
                    ' JJnum=2, band 1 to 3, so Tk(2,2)=7, Tk(2,3)=8 and column 4 is ignored.
                    ' Fields landing on "*" cells or column 0 are skipped.
                    ColPos = ColTop + CCnum
                    If ColPos <= Jfin And ColPos >= Jstart Then
                        Tk(JJnum, ColPos - JJnum + Mhalf) = Val(Fields(CCnum))
                    ElseIf ColPos = N + 1 Then
                        Tf(JJnum) = Val(Fields(CCnum))
                    End If
                Next CCnum

            Next RRnum

            'データグリッドへデータ表示
            AmatDatDisp()

        Else
            MsgBox("クリップボードのデータ形式が違います！", MsgBoxStyle.OkOnly, "データエラー")
        End If

    End Sub


    ''' <summary>
    ''' Leaves for SolvFDat1, first writing the grid back into Tk and Tf when a change was flagged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定ボタン
        If Kchange > 0 Then
            'データグリッドのデータをデータソースへ返送
            AmatDatStore()
        End If

        '次の画面へ
        Dim Frm As New SolvFDat1
        Frm.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves without AmatDatStore, so typed edits are not copied into Tk or Tf, while values
    ''' already stored by a paste stay.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '戻る
        Dim Frm As New SolvFDat1
        Frm.Show()
        Me.Close()
    End Sub

    Private Sub SolvFDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'TH.起動
        '***係数マトリックスのデータをデータグリッドへ表示する***
        AmatDatDisp()

    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        'データグリッドのKEY操作（CNTL_V貼り付け）
        If (e.Modifiers And Keys.Control) = Keys.Control AndAlso e.KeyCode = Keys.V Then
            PasteTreat()
        End If

        '***データ更新のフラグセット ***
        KdataChange = 1
        ' Set for every key, not only edits; KdataChange is declared outside this class.
        Kchange = 1

    End Sub

    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        '***データ更新のフラグセット ***
        KdataChange = 1
        Kchange = 1

    End Sub


    ''' <summary>
    ''' Copies the selected cells to the clipboard.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        'データグリッドからの【コピー】
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)

    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        'クリップボードボタン【貼り付け】
        PasteTreat()

    End Sub

    ''' <summary>
    ''' Undoes the last paste from the DataBuf snapshot.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        'データグリッドからの【コピー】の取消し
        CancelTreat()

    End Sub
End Class
