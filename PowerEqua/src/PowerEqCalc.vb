' Chooses the input data file Fm and the report file Fy, both kept in PowerEqCom. The report name
' is derived from the input name with ".rep". On load the input name comes from TmpFileIn when
' none is set yet. The run button checks the file opens, reads it with DfileInputU, stores the
' name with TmpFileOut, then opens PowerEqCal2 and closes. A failure at either step leaves this
' form open with a message.
Imports System.IO
Public Class PowerEqCalc

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Datfile As StreamReader


        PowerEqCom.Fm = TextBox1.Text
        PowerEqCom.Fy = TextBox2.Text
        '入力ファイル存在チェック
        Try
            ' Opening and closing the file at once only tests that it can be opened, so a missing
            ' file gets its own message apart from content errors caught below.
            Datfile = New StreamReader(PowerEqCom.Fm)
            Datfile.Close()
        Catch
            MsgBox("入力データファイルが開けません！", , "オープンエラー")
            Return
        End Try

        '入力ファイルオープン
        Try
            PowerEqCom.DfileInputU(PowerEqCom.Fm)
        Catch ex As Exception
            MsgBox("入力データファイルを読み込めません！", , "ファイルエラー")
            Return
        End Try

        ' The name is saved through TmpFileOut only after the data was read without an exception.
        PowerEqCom.TmpFileOut()
        Dim Calc_Form As PowerEqCal2 = New PowerEqCal2
        Calc_Form.Show()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Fname As String = ""

        OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
        'ファイルの種類　デフォルト データファイル(*.dat)
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.FileName = PowerEqCom.Fm
        ' The dialog's result is not checked; Fm simply takes whatever FileName holds afterwards.
        OpenFileDialog1.ShowDialog()
        PowerEqCom.Fm = OpenFileDialog1.FileName
        TextBox1.Text = PowerEqCom.Fm
        If PowerEqCom.Fm <> "" Then
            ' Fname is passed to FileName to be filled, then gets ".rep" appended. An empty Fm
            ' leaves Fy and its box unchanged.
            PowerEqCom.FileName(PowerEqCom.Fm, Fname)
            PowerEqCom.Fy = Fname & ".rep"
            TextBox2.Text = PowerEqCom.Fy
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim A_Filter As String
        Dim Fname2 As String = ""

        ' Fy is derived again from the current input file before the dialog opens, so the proposed
        ' report name follows Fm rather than an earlier choice.
        If PowerEqCom.Fm <> "" Then
            PowerEqCom.FileName(PowerEqCom.Fm, Fname2)
            PowerEqCom.Fy = Fname2 & ".rep"
        End If
        A_Filter = "すべてのファイル(*.*)|*.*|計算結果ファイル(*."
        SaveFileDialog1.Filter = A_Filter & "rep)|*.rep"
        'ファイルの種類　デフォルト 計算結果ファイル(*.rep)
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.FileName = PowerEqCom.Fy
        ' The user is asked before a new file is created and before an existing one is
        ' overwritten.
        SaveFileDialog1.CreatePrompt = True
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.ShowDialog()
        PowerEqCom.Fy = SaveFileDialog1.FileName
        TextBox2.Text = PowerEqCom.Fy
    End Sub

    Private Sub PowerEqCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Fname As String = ""

        ' TmpFileIn is used only when no input file is set yet, so a name chosen earlier in this
        ' run is kept.
        If PowerEqCom.Fm = "" Then PowerEqCom.TmpFileIn()
        TextBox1.Text = PowerEqCom.Fm
        If PowerEqCom.Fm <> "" Then
            PowerEqCom.FileName(PowerEqCom.Fm, Fname)
            PowerEqCom.Fy = Fname & ".rep"
            TextBox2.Text = PowerEqCom.Fy
        Else
            ' With no input file the report box is cleared, while Fy itself keeps its value.
            TextBox2.Text = ""
        End If
    End Sub

End Class
