Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography

''' <summary>
''' Lists registered patterns in DataGridView1, and each row's Tag holds its PatternData.
''' patternDataList and the grid are kept in step, and the list is serialized again after every add,
''' AutoPlay toggle or delete. AutoPlayTimer waits Option_AutoPlayWaitTime minutes and then plays
''' the first pattern marked AutoPlay. Window bounds, column widths and sort are restored on Load
''' and written back to RegistryIO on FormClosing.
''' </summary>
Public Class MainForm

#Region "フィールド"

    '登録されたパターンの一覧
    Private patternDataList As New List(Of PatternData)

#End Region

#Region "定数"

    'パターンのデータフォルダが格納されるフルパス（AddPatternForm と同じ場所）
    Private ReadOnly DATA_DIR_PATH As String = Path.Combine(My.Application.Info.DirectoryPath, "data")

    'パターンの一覧を保存するファイルのフルパス
    Private ReadOnly PATTERN_LIST_PATH As String = Path.Combine(DATA_DIR_PATH, "PatternList.dat")

#End Region

#Region "メソッド"

    '---
    '概要:
    'パターンの一覧をファイルに保存する
    '---
    Private Sub PatternList_Save()
        ' CreateDirectory does nothing if the folder already exists, so the first save on a fresh
        ' install still has a folder to write into.
        Directory.CreateDirectory(DATA_DIR_PATH)
        ' FileMode.Create truncates an existing file, so after each save the file holds only the
        ' current list.
        Using fs As New FileStream(PATTERN_LIST_PATH, FileMode.Create)
            Call New BinaryFormatter().Serialize(fs, Me.patternDataList)
        End Using
    End Sub

    '---
    '概要:
    'パターンを一覧表示に一行追加する
    '---
    Private Sub PatternRow_Add(ByVal p As PatternData)
        ' Values fill the columns in index order, and the first and last cells get Nothing as
        ' their value.
        Dim i As Integer = Me.DataGridView1.Rows.Add(Nothing, p.PatternName, p.RegistrationDate, p.AutoPlay, Nothing)
        ' CellContentClick and the tests read the same PatternData object back from the Tag, so a
        ' row stays linked to its list entry even after sorting reorders the rows.
        Me.DataGridView1.Rows(i).Tag = p
    End Sub

    '---
    '概要:
    '自動表示までの待ち時間（分）を最初から数え直す
    '---
    Private Sub AutoPlayTimer_Restart()
        ' Stopping before Start makes the count begin again from zero. Interval is in
        ' milliseconds, so a wait of 5 minutes gives 5 × 60000 = 300000.
        Me.AutoPlayTimer.Stop()
        Me.AutoPlayTimer.Interval = RegistryIO.Option_AutoPlayWaitTime * 60000
        Me.AutoPlayTimer.Start()
    End Sub

    '---
    '概要:
    'パターンを全画面で表示する
    '暗号化モードでは、パターンのファイルを一時フォルダに復号してから表示し、表示が終わったら削除する
    '---
    Private Sub Pattern_Play(ByVal p As PatternData, ByVal autoPlay As Boolean)

        ' Stopping the timer keeps it from firing again while the modal player is open. Finally
        ' restarts it, so the wait counts from the end of playback.
        Me.AutoPlayTimer.Stop()
        Dim tempDirPath As String = Nothing
        Try
            Dim dataDirPath As String = p.PatternPath
            If RegistryIO.ehaSaver_EncryptionMode Then
                ' A new GUID folder under the temp path gives each playback its own place, so the
                ' delete in Finally touches only this run's files.
                tempDirPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
                Me.Pattern_Decrypt(p.PatternPath, tempDirPath)
                dataDirPath = tempDirPath
            End If

            ' ShowDialog blocks until the player closes, so the cleanup in Finally runs only after
            ' playback.
            Using f As New PlayPatternForm
                f.dataDirPath = dataDirPath
                f.autoPlay = autoPlay
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ' Any failure, including one in decryption or a missing folder, is shown to the user
            ' instead of being thrown, and Finally still runs.
            MessageBox.Show("パターンの表示に失敗しました。" & vbCrLf &
                            "パターン名: " & p.PatternName & vbCrLf & vbCrLf &
                            ex.Message,
                            My.Application.Info.Title,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        Finally
            '表示中に隠れたメインウィンドウを戻す
            Me.Visible = True
            ' tempDirPath stays Nothing in plain mode, so the pattern's own folder is never
            ' deleted here. The Exists check covers a failure that happens before the folder was
            ' created.
            If tempDirPath IsNot Nothing AndAlso Directory.Exists(tempDirPath) Then
                Directory.Delete(tempDirPath, True)
            End If
            Me.AutoPlayTimer_Restart()
        End Try

    End Sub

    '---
    '概要:
    'AddPatternForm が暗号化したファイルを、同じキーとIVで復号して相対パスのまま展開する
    '---
    Private Sub Pattern_Decrypt(ByVal srcDirPath As String, ByVal destDirPath As String)
        ' The key and IV must be the same bytes the encrypting side used; otherwise the output is
        ' garbage or the final padded block fails to decrypt.
        Using rijndael As New RijndaelManaged
            rijndael.Key = System.Text.Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_")
            rijndael.IV = System.Text.Encoding.ASCII.GetBytes("IV_PLACEHOLDER__")

            ' Visits every file in all subfolders, and each file is decrypted as its own stream.
            For Each srcFilePath As String In Directory.GetFiles(srcDirPath, "*", SearchOption.AllDirectories)
                ' Cuts off the source folder prefix and the leading separator to get the relative
                ' path. For example, C:\data\p1\img\a.png under C:\data\p1 becomes img\a.png under
                ' destDirPath.
                Dim destFilePath As String = Path.Combine(destDirPath, srcFilePath.Substring(srcDirPath.Length).TrimStart(Path.DirectorySeparatorChar))
                ' Subfolders such as img must exist before the output FileStream can be created.
                Directory.CreateDirectory(Path.GetDirectoryName(destFilePath))
                ' A new decryptor is created for each file, so every file starts its chaining from
                ' the IV.
                Using decryptor As ICryptoTransform = rijndael.CreateDecryptor,
                      cryptoStream As New CryptoStream(File.OpenRead(srcFilePath), decryptor, CryptoStreamMode.Read),
                      fileWriter As New FileStream(destFilePath, FileMode.Create, FileAccess.Write)
                    cryptoStream.CopyTo(fileWriter)
                End Using
            Next
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' The order matters. Bounds and column widths come first, then the list is loaded and rows are
    ''' added, and only then is the saved sort applied, so the rows exist when Sort orders them.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        'ウィンドウの位置と大きさを復元する
        Me.SetBounds(RegistryIO.WindowBounds_X, RegistryIO.WindowBounds_Y, RegistryIO.WindowBounds_Width, RegistryIO.WindowBounds_Height)
        '起動時に最小化する（表示されてから最小化しないと Mono では効かない）
        If RegistryIO.Option_StartUpMinimized Then
            Me.BeginInvoke(Sub() Me.WindowState = FormWindowState.Minimized)
        End If

        '列の幅を復元する（0 は保存されていない）
        If RegistryIO.ColumnsWidth_Show > 0 Then Me.ShowColumn.Width = RegistryIO.ColumnsWidth_Show
        If RegistryIO.ColumnsWidth_Name > 0 Then Me.NameColumn.Width = RegistryIO.ColumnsWidth_Name
        If RegistryIO.ColumnsWidth_RegistrationDate > 0 Then Me.RegistrationDateColumn.Width = RegistryIO.ColumnsWidth_RegistrationDate
        If RegistryIO.ColumnsWidth_AutoPlay > 0 Then Me.AutoPlayColumn.Width = RegistryIO.ColumnsWidth_AutoPlay
        If RegistryIO.ColumnsWidth_Delete > 0 Then Me.DeleteColumn.Width = RegistryIO.ColumnsWidth_Delete

        'パターンの一覧を読み込む（ファイルが無ければ空）
        If File.Exists(PATTERN_LIST_PATH) Then
            Using fs As New FileStream(PATTERN_LIST_PATH, FileMode.Open, FileAccess.Read)
                ' Replaces the empty list created with the field. When the file is missing, that
                ' empty list stays, so later Add calls still work.
                Me.patternDataList = CType(New BinaryFormatter().Deserialize(fs), List(Of PatternData))
            End Using
        End If
        For Each p As PatternData In Me.patternDataList
            Me.PatternRow_Add(p)
        Next

        '並べ替えを復元する
        Dim sortColumn As DataGridViewColumn = Me.DataGridView1.Columns(RegistryIO.SortSettings_Column)
        If sortColumn IsNot Nothing Then
            ' Any stored order other than "Descending" falls back to ascending.
            Me.DataGridView1.Sort(sortColumn, If(RegistryIO.SortSettings_Order = "Descending", ListSortDirection.Descending, ListSortDirection.Ascending))
        End If

        ' The countdown starts only after the list is loaded, so the first Tick can find patterns
        ' marked AutoPlay.
        Me.AutoPlayTimer_Restart()

    End Sub

    ''' <summary>
    ''' Only the view settings are stored here. The pattern list is not saved here because each
    ''' change already saved it.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        'ウィンドウの位置と大きさを保存する（最小化・最大化中は元の位置と大きさ）
        Dim b As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
        RegistryIO.WindowBounds_X = b.X
        RegistryIO.WindowBounds_Y = b.Y
        RegistryIO.WindowBounds_Width = b.Width
        RegistryIO.WindowBounds_Height = b.Height

        '列の幅を保存する
        RegistryIO.ColumnsWidth_Show = Me.ShowColumn.Width
        RegistryIO.ColumnsWidth_Name = Me.NameColumn.Width
        RegistryIO.ColumnsWidth_RegistrationDate = Me.RegistrationDateColumn.Width
        RegistryIO.ColumnsWidth_AutoPlay = Me.AutoPlayColumn.Width
        RegistryIO.ColumnsWidth_Delete = Me.DeleteColumn.Width

        '並べ替えを保存する
        If Me.DataGridView1.SortedColumn IsNot Nothing Then
            ' Stores the column's Name rather than its header text, because MainForm_Load looks
            ' the column up by Name. When no column is sorted, the earlier setting is left
            ' unchanged.
            RegistryIO.SortSettings_Column = Me.DataGridView1.SortedColumn.Name
            RegistryIO.SortSettings_Order = If(Me.DataGridView1.SortOrder = SortOrder.Descending, "Descending", "Ascending")
        End If

    End Sub

    'パターンの登録
    Private Sub AddPatternToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddPatternToolStripMenuItem.Click

        If Me.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.Pattern_Register(Me.OpenFileDialog1.FileNames)
        End If

    End Sub

    '---
    '概要:
    '選択されたZIPファイルを一つずつ登録し、登録できたパターンを一覧に加えて保存する
    '---
    Friend Sub Pattern_Register(ByVal files As String())

        ' Each file gets its own modal AddPatternForm, and numberOfPattern shows progress such as
        ' "2/3" for the second of three files.
        For i As Integer = 0 To files.Length - 1
            Using f As New AddPatternForm
                f.zipFilePath = files(i)
                f.numberOfPattern = (i + 1) & "/" & files.Length
                'メインウィンドウの中央に表示する
                f.Location = New Point(Me.Left + (Me.Width - f.Width) \ 2, Me.Top + (Me.Height - f.Height) \ 2)
                f.ShowDialog(Me)

                ' addPatternData stays Nothing when the ZIP was not registered, for example one
                ' without playlist.dat in the tests. Then nothing is added and nothing is saved.
                If f.addPatternData IsNot Nothing Then
                    Me.patternDataList.Add(f.addPatternData)
                    Me.PatternRow_Add(f.addPatternData)
                    ' Saving after each file keeps PatternList.dat current after every pattern
                    ' that registers.
                    Me.PatternList_Save()
                End If
            End Using
        Next

    End Sub

    'オプション
    Private Sub OptionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionToolStripMenuItem.Click
        ' The timer is paused while the options dialog is open. Restarting it afterwards picks up
        ' a changed wait time.
        Me.AutoPlayTimer.Stop()
        Using f As New OptionForm
            f.ShowDialog(Me)
        End Using
        Me.AutoPlayTimer_Restart()
    End Sub

    '待ち時間が過ぎたら、自動表示が設定された最初のパターンを表示する
    Private Sub AutoPlayTimer_Tick(sender As Object, e As EventArgs) Handles AutoPlayTimer.Tick
        ' Find returns the first match in registration order, not in the grid's sort order. When
        ' no pattern is marked, p is Nothing and this Tick does nothing, while the timer keeps
        ' running.
        Dim p As PatternData = Me.patternDataList.Find(Function(x) x.AutoPlay)
        If p IsNot Nothing Then
            Me.Pattern_Play(p, True)
        End If
    End Sub

    '一覧のボタン・チェックボックスのクリック
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        ' A click on a header cell gives RowIndex −1, and no row can be read for it.
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        Dim row As DataGridViewRow = Me.DataGridView1.Rows(e.RowIndex)
        Dim p As PatternData = CType(row.Tag, PatternData)

        ' Switches on the column Name, so moving columns in the designer does not change the
        ' dispatch.
        Select Case Me.DataGridView1.Columns(e.ColumnIndex).Name
            Case "Show"
                Me.Pattern_Play(p, False)
            Case "AutoPlay"
                ' The Tag object is the same one held in patternDataList, so the toggle changes
                ' the list that is saved next.
                p.AutoPlay = Not p.AutoPlay
                row.Cells(e.ColumnIndex).Value = p.AutoPlay
                Me.PatternList_Save()
            Case "Delete"
                ' The entry is removed from the list and the grid, and the list is saved, before
                ' the folder is deleted. The saved list therefore no longer names the pattern even
                ' if the folder delete throws.
                Me.patternDataList.Remove(p)
                Me.DataGridView1.Rows.Remove(row)
                Me.PatternList_Save()
                'パターンのデータフォルダを削除する
                If Directory.Exists(p.PatternPath) Then
                    Directory.Delete(p.PatternPath, True)
                End If
        End Select

    End Sub

End Class
