' Collects the input data path and the report path, then hands over to the calculation form.
' Button1 checks and loads the input, stores state with TmpFileOut, shows OrdDiffCal2 and closes
' this form. Buttons 3 and 4 pick paths with file dialogs, and the report path defaults to the
' base from FileName plus ".rep". On load, Fm is restored by TmpFileIn only when it is empty.
Option Strict Off
Option Explicit On
Public Class OrdDiffCalc
	Inherits System.Windows.Forms.Form
	
	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
		
		Fm = TextBox1.Text
		Fy = TextBox2.Text
        Try
            ' Opening and closing a reader first separates a missing or unreadable file from one
            ' whose contents DfileInputU cannot parse.
            Call New System.IO.StreamReader(Fm).Close()
        Catch
            MsgBox("入力データファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
            Exit Sub
        End Try
		Try 
			Call DfileInputU(Fm)
        Catch e As Exception
            MsgBox("入力データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            Exit Sub
        End Try
		Call TmpFileOut()
        Dim OrdDiffCal As New OrdDiffCal2
		OrdDiffCal.Show()
		Close()
	End Sub
	
	Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
		Close()
	End Sub
	
	Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click
		
		Dim Fl As String
		
		Fl = ""
		OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
		OpenFileDialog1.FilterIndex = 2
		OpenFileDialog1.FileName = Fm
		OpenFileDialog1.ShowDialog()
		' The dialog result is not checked, so Fm is taken from FileName whether or not the user
		' cancelled.
		Fm = OpenFileDialog1.FileName
		TextBox1.Text = Fm
		If Fm <> "" Then 
            Call FileName(Fm, Fl)
            Fy = Fl + ".rep"
		    TextBox2.Text = Fy
        End If
	End Sub
	
	Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
		Dim c As String
		Dim Fl As String
		
		Fl = ""
		' Fy is rebuilt from Fm before the dialog, replacing whatever was typed in TextBox2.
		If Fm <> "" Then
            Call FileName(Fm, Fl)
            Fy = Fl + ".rep"
		End If
		c = "すべてのファイル(*.*)|*.*|計算結果ファイル(*.rep)|*.rep"
		SaveFileDialog1.Filter = c
		SaveFileDialog1.FilterIndex = 2
		SaveFileDialog1.FileName = Fy
		SaveFileDialog1.CreatePrompt = True
		SaveFileDialog1.OverwritePrompt = True
		SaveFileDialog1.ShowDialog()
		Fy = SaveFileDialog1.FileName
		TextBox2.Text = Fy
	End Sub
	
	Private Sub OrdDiffCalc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Fl As String
		
		Fl = ""
		If Fm = "" Then
            Call TmpFileIn()
		End If
		TextBox1.Text = Fm
		If Fm <> "" Then
            Call FileName(Fm, Fl)
            Fy = Fl + ".rep"
		    TextBox2.Text = Fy
        Else
            TextBox2.Text = ""
        End If

    End Sub
End Class
