Imports System.ComponentModel
Imports System.IO
Imports Ionic.Zip
Imports System.Security.Cryptography

''' <summary>
''' Unpacks a password-protected ZIP of pattern data into a new folder named by a fresh GUID under
''' the application's data directory, and on success builds a PatternData for that folder. Load
''' starts a 0.5-second timer, and its tick launches BackgroundWorker1. DoWork reads
''' patternname.dat, requires playlist.dat, reports the entry count once, then extracts each entry,
''' re-encrypting files when RegistryIO.ehaSaver_EncryptionMode is set. RunWorkerCompleted deletes
''' the folder and shows a message on error, cancellation or a PatternData failure, otherwise stores
''' addPatternData, and always closes the form. zipFilePath must be set before the tick fires, and
''' addPatternData stays Nothing unless registration succeeded.
''' </summary>
Public Class AddPatternForm

#Region "フィールド"

    '展開元ZIPファイルのパス
    Friend zipFilePath As String

    'パターン名
    Private patternName As String = ""

    '登録するパターンの個数が格納された文字列
    Friend numberOfPattern As String

    'パターンデータが登録されたPatternDataクラスの変数
    Friend addPatternData As PatternData = Nothing

#End Region

#Region "定数"

    '登録するパターンのGUID文字列
    Private ReadOnly GUID_STRING As String = Guid.NewGuid().ToString("N")

    '登録するパターンのデータファイルが格納されるフルパス
    Private ReadOnly DATA_DIR_PATH As String = Path.Combine(My.Application.Info.DirectoryPath, "data", GUID_STRING)

#End Region

#Region "メソッド"

    '---
    '概要:
    'バックグラウンド処理にキャンセルを要求する
    '---
    Private Sub BackgroundWorker_Cancel()

        ' The Static flag lives per form instance, so after the first call every later call
        ' returns at once and only one caller waits on the worker.
        Static isProcessing As Boolean = False
        If isProcessing Then
            Exit Sub
        End If
        isProcessing = True

        With Me.BackgroundWorker1
            .CancelAsync()

            'キャンセル処理が完了するまでカーソルをビジー状態にしてブロック
            Me.Cursor = Cursors.WaitCursor
            ' IsBusy stays True until the worker's completion callback, posted to this UI thread,
            ' has run, so DoEvents is needed for this loop to end; that callback runs
            ' RunWorkerCompleted, which closes the form.
            Do While .IsBusy 'キャンセルが完了するまでこの処理で停止する
                Application.DoEvents()
            Loop
            Me.Cursor = Cursors.Default
        End With

    End Sub

    '---
    '概要:
    'エントリ名から展開先のフルパスを求め、データフォルダ内に収まることを確認する
    '---
    Private Function GetExtractFilePath(entryName As String) As String

        ' Normalising the base and ending it with a separator makes the prefix test match whole
        ' folder names: base C:\app\data\abc\ is not a prefix of C:\app\data\abcX\f.txt, though
        ' C:\app\data\abc would be.
        Dim basePath As String = Path.GetFullPath(DATA_DIR_PATH)
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            basePath &= Path.DirectorySeparatorChar
        End If

        ' GetFullPath resolves ".." segments, and Combine returns a rooted entryName unchanged, so
        ' an entry such as "..\x.dat" or "C:\x.dat" ends up outside basePath, fails StartsWith and
        ' throws; the worker's exception reaches RunWorkerCompleted as e.Error.
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New Exception("展開先のパスが不正です: " & entryName)
        End If

        Return fullPath

    End Function

#End Region

    Private Sub AddPatternForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        '0.5秒後に処理を開始
        Me.StartUpTimer.Interval = 500
        ' Starting the work from a timer tick instead of Load lets Load return and the form appear
        ' before the worker runs.
        Me.StartUpTimer.Start()
    End Sub

    Private Sub AddPatternForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'タイマーが動いていたら止める
        If Me.StartUpTimer.Enabled Then
            Me.StartUpTimer.Stop()
        End If
        'バックグラウンド処理がビジー状態なら停止を要求する
        If Me.BackgroundWorker1.IsBusy Then
            ' Closing while busy blocks here until the worker stops; the cancelled completion then
            ' deletes the folder and shows the cancel message.
            Me.BackgroundWorker_Cancel()
        End If
    End Sub

    '起動0.5秒後の処理
    Private Sub StartUpTimer_Tick(sender As Object, e As EventArgs) Handles StartUpTimer.Tick

        'タイマーを止める
        Me.StartUpTimer.Stop()

        'ワーカースレッド開始（引数はとりあえず無視）
        With Me.BackgroundWorker1
            ' Both flags are set before RunWorkerAsync because ReportProgress and CancelAsync
            ' throw InvalidOperationException when their flag is False.
            .WorkerReportsProgress = True
            .WorkerSupportsCancellation = True
            .RunWorkerAsync()
        End With

    End Sub

    'バックグラウンド処理（ここはワーカーの別スレッドであることに留意すべし）
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        'データフォルダを作成する
        Directory.CreateDirectory(DATA_DIR_PATH)

        ' Entry names are decoded as Shift_JIS; the password is applied to every entry extracted
        ' afterwards.
        Using zipFile As New ZipFile(System.Text.Encoding.GetEncoding("shift_jis")) 'Zipファイル
            zipFile.Initialize(Me.zipFilePath)
            zipFile.Password = "ZIP_PASSWORD_PLACEHOLDER"
            ' Setting e.Cancel before leaving makes RunWorkerCompleted see Cancelled and delete
            ' the folder already created above.
            If Me.BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            Dim entry As ZipEntry
            '---
            'パターン名の取得
            '---
            entry = zipFile("patternname.dat")
            ' A missing name file throws while patternName is still "", so the error message
            ' leaves out the pattern name.
            If entry Is Nothing Then
                '無い場合は失敗
                Throw New Exception("パターン名が取得できません。")
            Else
                Using ms As New System.IO.MemoryStream
                    entry.Extract(ms)
                    ' Extract leaves the stream at its end; without rewinding, ReadToEnd would
                    ' return an empty name.
                    ms.Position = 0

                    Using sr As New System.IO.StreamReader(ms, System.Text.Encoding.GetEncoding("shift_jis"))
                        'パターン名の取得
                        Me.patternName = sr.ReadToEnd()
                    End Using
                End Using
            End If
            If Me.BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            '---
            'プレイリストの取得
            '---
            entry = zipFile("playlist.dat")
            ' playlist.dat is only required to exist; it is extracted with the others below, not
            ' read here.
            If entry Is Nothing Then
                '無い場合は失敗
                Throw New Exception("プレイリストが取得できません。")
            End If

            'パスワード設定不可がON=暗号化ON（はず）という前提

            Dim count As Integer

            'ファイル数をメインスレッドに通知
            Me.BackgroundWorker1.ReportProgress(0, zipFile.Count)

            ' The count reported just before carries a UserState, so ProgressChanged sets Maximum
            ' to every entry, directories and the two .dat files included.
            If RegistryIO.ehaSaver_EncryptionMode Then
                Using rijndael As New System.Security.Cryptography.RijndaelManaged
                    ' ASCII gives one byte per character, so the lengths of these strings fix the
                    ' key and IV sizes.
                    rijndael.Key = System.Text.Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_")
                    rijndael.IV = System.Text.Encoding.ASCII.GetBytes("IV_PLACEHOLDER__")

                    ' One encryptor serves every entry, so each file is encrypted from the same
                    ' IV.
                    Using encryptor As System.Security.Cryptography.ICryptoTransform = rijndael.CreateEncryptor
                        'フォルダ探索
                        For Each zipEntry As ZipEntry In zipFile
                            If Me.BackgroundWorker1.CancellationPending Then
                                e.Cancel = True
                                Exit Sub
                            End If
                            ' Counting before the directory skip keeps the final count equal to
                            ' zipFile.Count, so the bar reaches Maximum.
                            count += 1
                            Me.BackgroundWorker1.ReportProgress(count)

                            If zipEntry.IsDirectory Then
                                'ディレクトリはスキップ
                                Continue For
                            End If

                            Dim extractFilePath As String = Me.GetExtractFilePath(zipEntry.FileName)

                            '親フォルダが無ければ作成しておく
                            If Not Directory.Exists(Directory.GetParent(extractFilePath).FullName) Then
                                Directory.CreateDirectory(Directory.GetParent(extractFilePath).FullName)
                            End If

                            ' Each entry is decompressed fully into memory before encryption, so
                            ' memory use follows the largest entry.
                            Using decryptStream As New System.IO.MemoryStream
                                Using fileWriter As New FileStream(extractFilePath, FileMode.Create, FileAccess.Write)
                                    ' The Using order disposes the CryptoStream first, flushing
                                    ' its padded final block into the FileStream before the file
                                    ' closes.
                                    Using encryptStreamWriter = New CryptoStream(fileWriter, encryptor, CryptoStreamMode.Write)
                                        '一旦MemoryStreamに解凍した上で暗号化してFileStreamに書き込み
                                        zipEntry.Extract(decryptStream)    '解凍してMemoryStreamに格納
                                        decryptStream.Position = 0 '先頭に戻す
                                        Dim cryptChangeFileBuff(15) As Byte
                                        While True
                                            '16バイトずつ書き込む
                                            Dim readCount As Integer = decryptStream.Read(cryptChangeFileBuff, 0, cryptChangeFileBuff.Length)
                                            ' CryptoStream buffers partial blocks itself, so a
                                            ' short last read of, say, 5 bytes is simply written
                                            ' as is.
                                            If readCount = 0 Then Exit While '末尾まで読んだので終了 
                                            encryptStreamWriter.Write(cryptChangeFileBuff, 0, readCount)
                                        End While
                                    End Using
                                End Using
                            End Using

                        Next
                    End Using
                End Using
            Else
                For Each zipEntry As ZipEntry In zipFile
                    If Me.BackgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    count += 1
                    Me.BackgroundWorker1.ReportProgress(count)

                    ' The returned path is discarded; the call is made only for its throw, so an
                    ' escaping entry stops before Extract writes under DATA_DIR_PATH using the
                    ' entry's own path.
                    Me.GetExtractFilePath(zipEntry.FileName)
                    zipEntry.Extract(DATA_DIR_PATH, ExtractExistingFileAction.OverwriteSilently)
                Next
            End If

        End Using

    End Sub

    'バックグラウンド処理の状況が変わった場合の処理
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        ' Only the single count report carries a UserState; every per-entry report passes the
        ' running count as the bar value.
        If e.UserState Is Nothing Then
            'ファイル数のUI反映
            Me.ProgressBar1.Value = e.ProgressPercentage
        Else
            'プログレスバーの最大値をセットして、表示文字列を変更する
            Me.ProgressBar1.Maximum = CType(e.UserState, Integer)
            ' patternName was set on the worker thread before the count report, so it is filled
            ' when this runs.
            Me.Label1.Text = Me.Label1.Text & " (" & Me.numberOfPattern & ")" &
                                              vbCrLf & "パターン名: " & Me.patternName
        End If

    End Sub

    'バックグラウンド処理終了時の処理
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Errors are checked first; a worker that threw is treated as a failure, not as a
        ' cancellation.
        If Not e.Error Is Nothing Then
            '---
            '例外がスローされていたらここへ到達
            '---

            'ディレクトリを削除する
            Me.Directory_Delete()

            ' patternName is "" only when the failure came before the name was read.
            If Me.patternName = "" Then
                MessageBox.Show("パターンデータの展開に失敗しました。" & vbCrLf & vbCrLf &
                                e.Error.Message,
                                My.Application.Info.Title,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
            Else
                MessageBox.Show("パターンデータの展開に失敗しました。" & vbCrLf &
                                "パターン名: " & Me.patternName & vbCrLf & vbCrLf &
                                e.Error.Message,
                                My.Application.Info.Title,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
            End If

        ElseIf e.Cancelled Then
            '---
            'キャンセルされた場合の処理
            '---

            'ディレクトリを削除する
            Me.Directory_Delete()

            MessageBox.Show("パターンの登録をキャンセルしました。" & vbCrLf &
                            "パターン名: " & Me.patternName,
                            My.Application.Info.Title,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

        Else
            '---
            '正常終了
            '---
            Try
                'パターンデータを登録する
                Me.addPatternData = New PatternData(Me.GUID_STRING, Me.patternName, Me.DATA_DIR_PATH, Now(), False)

            Catch ex As Exception
                'ディレクトリを削除する
                Me.Directory_Delete()

                ' A PatternData constructor failure also removes the folder and leaves
                ' addPatternData Nothing.
                MessageBox.Show("パターンの登録に失敗しました。" & vbCrLf &
                                "パターン名: " & Me.patternName & vbCrLf & vbCrLf &
                              ex.Message,
                              My.Application.Info.Title,
                              MessageBoxButtons.OK,
                              MessageBoxIcon.Error)
            End Try
        End If

        ' Close runs on every path, and FormClosed then finds the worker no longer busy.
        Me.Close()

    End Sub

    Private Sub CANButton_Click(sender As Object, e As EventArgs) Handles CANButton.Click

        ' The Static flag ignores every click after the first on this form instance.
        Static isProcessing As Boolean = False
        If isProcessing Then
            Exit Sub
        End If
        isProcessing = True

        'バックグラウンド処理がビジー状態なら停止を要求する（キャンセルされたことがタスク側処理中に分かる）
        If Me.BackgroundWorker1.IsBusy Then
            ' No Close here: the cancelled completion closes the form itself.
            Me.BackgroundWorker_Cancel()
        Else
            '閉じる（タスクは終わっているはず）
            Me.Close()
        End If
    End Sub

    'ディレクトリを削除する（削除に失敗しても常にメッセージは出さない）
    Private Sub Directory_Delete()
        ' Deletion errors are swallowed, so a failed cleanup can leave the GUID folder behind
        ' without notice.
        Try
            If Directory.Exists(DATA_DIR_PATH) Then
                Directory.Delete(DATA_DIR_PATH, True)
                ' The loop polls until the folder is gone, pumping messages meanwhile, so the
                ' message box that follows only appears after it has been removed.
                Do While Directory.Exists(DATA_DIR_PATH)
                    Application.DoEvents()
                Loop
            End If
        Catch
        End Try

    End Sub

End Class
