Public Class AnalDat6
    ''' <summary>
    ''' KfileOK becomes 1 only in the FileOk handlers, so a cancelled dialog leaves it 0 and nothing
    ''' is read or written.
    ''' </summary>
    Dim KfileOK As Integer

    Private Sub DfileIn()
        Dim fxb As String = ""
        If KdataBackup > 0 Then
            FileName(Fm, fxb)
            fxb = fxb + ".bak"
            ' File.Copy without an overwrite flag throws if the target exists, so an old backup is
            ' deleted first. A backup that can't be written, as in a folder the user may only read,
            ' is reported and the file is still read.
            Try
                If System.IO.File.Exists(fxb) Then
                    System.IO.File.Delete(fxb)
                End If
                ' The copy is taken before reading, so the .bak holds the file as it was on disk.
                System.IO.File.Copy(Fm, fxb)
            Catch
                MsgBox("バックアップファイルを作成できません！", , "ファイルエラー")
            End Try
        End If
        Try
            DfileInputU(Fm)
            KdataChange = 0
        Catch ex As Exception
            MsgBox("入力データファイルを読み込めません！", , "ファイルエラー")
            KfileOK = 0
            Me.Close()
        End Try
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub AnalDat6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim fxs As System.IO.StreamReader

        If Fm = "" Then
            TmpFileIn()
        End If
        KfileOK = 0

        ' InOut 0 loads a data file; any other value saves one.
        If InOut = 0 Then
            OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            OpenFileDialog1.FilterIndex = 2
            OpenFileDialog1.FileName = Fm
            OpenFileDialog1.ShowDialog()
            Fm = OpenFileDialog1.FileName
            If KfileOK > 0 Then
                Try
                    ' Opening and closing only checks that the file can be read before it is
                    ' backed up and parsed.
                    fxs = New System.IO.StreamReader(Fm)
                    fxs.Close()
                Catch ex As Exception
                    MsgBox("指定されたデータファイルが開けません！", , "オープンエラー")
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

        If KfileOK > 0 Then
            If InOut = 0 Then
                Call DfileIn()
                ' A file that could not be read is not listed or kept as the last one used.
                If KfileOK = 0 Then Exit Sub
            Else
                ' A file that can't be written, as in a folder the user may only read, is reported,
                ' and the data stays unsaved and is not listed.
                Try
                    DfileOutU(Fm)
                    KdataChange = 0
                Catch
                    MsgBox("指定されたデータファイルが開けません！", , "オープンエラー")
                    Close()
                    Exit Sub
                End Try
            End If
            ' UFileA(1) is the newest entry; slot 0 stages the name for UFileAddA.
            If Fm <> UFileA(1) Then
                UFileA(0) = Fm
                UFileAddA()
                KnewUFileA = 1
            End If
            Fy = ""
            TmpFileOut()
        End If

        Me.Close()
    End Sub

End Class
