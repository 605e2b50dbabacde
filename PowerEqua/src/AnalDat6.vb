''' <summary>
''' Form with no controls of its own: it shows an open dialog when InOut is 0 or a save dialog
''' otherwise, loads or writes Fm, then closes itself.
''' </summary>
Public Class AnalDat6
    Dim KfileOK As Integer
    Private Sub DfileIn()
        Dim kfile As String
        '======================================
        kfile = ""
        ' Backup is the file name without its extension plus ".bak", so "C:\d\eq.dat" is copied to
        ' "C:\d\eq.bak", replacing any earlier backup.
        If KdataBackup > 0 Then
            Call FileName(Fm, kfile)
            kfile = kfile & ".bak"
            ' A backup that can't be written, as in a folder the user may only read, is reported
            ' and the file is still read.
            Try
                If IO.File.Exists(kfile) = True Then IO.File.Delete(kfile)
                IO.File.Copy(Fm, kfile)
            Catch
                MsgBox("バックアップファイルを作成できません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            End Try
        End If
        Try
            Call DfileInputU(Fm)
            KdataChange = 0
        Catch ex As Exception
            MsgBox("入力データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            KfileOK = 0
            Me.Close()
        End Try
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' KfileOK becomes 1 only when the user confirms, so a cancelled dialog leaves it 0 and
        ' nothing is read or written.
        KfileOK = 1
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub AnalDat6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty Fm falls back to the last used file so the dialog opens there.
        If Fm = "" Then Call TmpFileIn()
        KfileOK = 0
        If InOut = 0 Then
            OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            OpenFileDialog1.FilterIndex = 2
            OpenFileDialog1.FileName = Fm
            OpenFileDialog1.ShowDialog()
            Fm = OpenFileDialog1.FileName
            If KfileOK > 0 Then
                Try
                    ' Opening and closing a reader checks that the file can be read before DfileIn
                    ' runs.
                    Dim oReader As New IO.StreamReader(Fm)
                    oReader.Close()
                Catch
                    MsgBox("指定されたデータファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
                    KfileOK = 0
                    Me.Close()
                End Try
            End If
        Else
            SaveFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            SaveFileDialog1.FilterIndex = 2
            SaveFileDialog1.FileName = Fm
            SaveFileDialog1.CreatePrompt = True
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.ShowDialog()
            Fm = SaveFileDialog1.FileName
        End If
        '=====================================
        If KfileOK > 0 Then
            If InOut = 0 Then
                Call DfileIn()
                ' A file that could not be read is not listed or kept as the last one used.
                If KfileOK = 0 Then Exit Sub
            Else
                ' A file that can't be written, as in a folder the user may only read, is reported,
                ' and the data stays unsaved and is not listed.
                Try
                    Call DfileOutU(Fm)
                    KdataChange = 0
                Catch
                    MsgBox("指定されたデータファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
                    Me.Close()
                    Exit Sub
                End Try
            End If
            ' UFileA(1) is the newest entry, so reopening the same file leaves the list as it is.
            If Fm <> UFileA(1) Then
                UFileA(0) = Fm
                Call UFileAddA()
                KnewUFileA = 1
            End If
            Fy = ""
            Call TmpFileOut()
        End If
        Me.Close()
    End Sub
End Class
