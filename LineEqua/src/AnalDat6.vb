Option Strict Off
Option Explicit On
Imports System.ComponentModel

''' <summary>
''' Opens or saves the equation data file: InOut = 0 reads it, any other value writes it. The form
''' always closes itself when done.
''' </summary>
Public Class AnalDat6
    ''' <summary>
    ''' Only the FileOk handlers set this to 1, so a cancelled dialog leaves it 0 and nothing is
    ''' read or written.
    ''' </summary>
    Private KfileOK As Integer

    Private Sub DfileIn()
        Dim fxb As String

        fxb = ""
        ' The backup takes the data file's name with its extension replaced by ".bak". An old
        ' backup is deleted first because File.Copy without overwrite fails when the target
        ' exists.
        If KdataBackup > 0 Then
            FileName(Fm, fxb)
            fxb = fxb & ".bak"
            ' A backup that can't be written, as in a folder the user may only read, is reported
            ' and the file is still read.
            Try
                If System.IO.File.Exists(fxb) Then
                    System.IO.File.Delete(fxb)
                End If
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
            Close()
        End Try

    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

        KfileOK = 1
    End Sub


    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

        KfileOK = 1
    End Sub

    Private Sub AnalDat6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' With no current name, the last used file is restored from the temp file so the dialog
        ' starts there.
        If Fm = "" Then
            TmpFileIn()
        End If

        KfileOK = 0
        If InOut = 0 Then
            OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            OpenFileDialog1.FilterIndex = 2
            OpenFileDialog1.FileName = Fm
            OpenFileDialog1.ShowDialog()
            Fm = OpenFileDialog1.FileName

            If KfileOK > 0 Then
                Try
                    ' Opening and closing the reader only checks that the chosen file can be
                    ' opened.
                    Dim fx As New System.IO.StreamReader(Fm)
                    fx.Close()
                Catch
                    MsgBox("指定されたデータファイルが開けません！", , "オープンエラー")
                    KfileOK = 0
                    Close()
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
                DfileIn()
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

            ' UFileA(1) is the most recent entry, so reopening the same file leaves the history
            ' unchanged.
            If Fm <> UFileA(1) Then
                UFileA(0) = Fm
                UFileAddA()
                KnewUFileA = 1
            End If
            ' Fy is cleared before TmpFileOut saves Fm and Fy.
            Fy = ""
            TmpFileOut()
        End If
        Close()

    End Sub

End Class
