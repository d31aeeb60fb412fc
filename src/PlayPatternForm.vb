' Runs a full-screen slideshow of the images and movies listed in a playlist file, on the display
' named in the registry settings. Load sizes the form and both players to that screen, reads
' playlist.dat into contentsDataList and hides the cursor; Shown hides the owner form and starts a
' one-shot startup timer. Each tick of StartUpTimer, and after it PlayTimer, calls
' Player_Preparation, which advances playIndex with wraparound, shows the matching player, hides
' the other and rearms PlayTimer with the item's duration. A failure in a step stops the cycle and
' puts the message on ErrorMessageLabel. A left click on the form or any player closes it, and
' FormClosed stops the timers, restores the cursor and releases both players.
Imports System.IO
Imports System.Text

Public Class PlayPatternForm

    ''' <summary>
    ''' One playable playlist entry: the full path built from the data folder, and PlayTime, which
    ''' is already in milliseconds (the seconds column times 1000) and is used directly as the
    ''' PlayTimer interval.
    ''' </summary>
    Private Structure ContentsData
        Friend SourceFile As String
        Friend PlayTime As Integer

        Friend Sub New(ByVal [file] As String, ByVal time As Integer)
            Me.SourceFile = [file]
            Me.PlayTime = time
        End Sub
    End Structure

    ''' <summary>
    ''' Thrown by PlayList_Load when no row survives filtering, so the Load handler can show this
    ''' message alone instead of the generic playlist failure text.
    ''' </summary>
    Private Class ContentsNotFoundException
        Inherits Exception
        Friend Sub New()
            MyBase.New("表示可能なコンテンツが存在しません。")
        End Sub
    End Class

    Private Enum PlayerType As Integer
        None = 0
        Image = 1
        Movie = 3
    End Enum

    ''' <summary>
    ''' Set by the caller before the form is shown; PlayList_Load combines it with "playlist.dat"
    ''' and with each row's file column.
    ''' </summary>
    Friend dataDirPath As String
    Friend autoPlay As Boolean

    ''' <summary>
    ''' Starts at -1 so the first increment in Player_Preparation selects item 0, unless random
    ''' start has already moved it.
    ''' </summary>
    Private playIndex As Integer = -1
    ''' <summary>
    ''' Read once when the form is built; Load and every Player_Preparation reapply it to TopMost.
    ''' </summary>
    Private topMostMode As Boolean = RegistryIO.ehaSaver_TopMostMode

    Private contentsDataList As New List(Of ContentsData)

    ''' <summary>
    ''' Cursor.Hide and Cursor.Show are counted by Windows, so this flag records whether this form
    ''' currently holds a hide. Callers test it before toggling, so at most one hide is outstanding
    ''' and a single show undoes it.
    ''' </summary>
    Private _CursorVisible As Boolean = True

    Private Property CursorVisible As Boolean
        Set(ByVal value As Boolean)
            Me._CursorVisible = value
            If Not value Then
                Cursor.Hide()
            Else
                Cursor.Show()
            End If
        End Set
        Get
            Return Me._CursorVisible
        End Get
    End Property

    Private Sub PlayPatternForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim screens As New List(Of Screen)
        screens.AddRange(Screen.AllScreens)
        ' Picks the screen whose trimmed device name equals the saved option; Find returns Nothing
        ' when no screen matches.
        Dim foundScreen As Screen = screens.Find(Function(s As Screen) _
                                  If(DisplayDevice.GetTrimmedDeviceName(s) = RegistryIO.Option_DisplayDeviceName, True, False))
        If foundScreen IsNot Nothing Then
            Me.SetBounds(foundScreen.Bounds.X, foundScreen.Bounds.Y, foundScreen.Bounds.Width, foundScreen.Bounds.Height)
        Else
            'UnfoundScreen
            Me.SetBounds(Screen.PrimaryScreen.Bounds.X, Screen.PrimaryScreen.Bounds.Y, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            ' Saves the primary screen's name back to the registry, so later runs match it
            ' directly instead of falling back again.
            RegistryIO.Option_DisplayDeviceName = DisplayDevice.GetTrimmedDeviceName(Screen.PrimaryScreen)
        End If

        Me.TopMost = topMostMode

        'ErrorMessageLabel
        Me.ErrorMessageLabel.SetBounds(0, 0, Me.Width, Me.Height)

        'ImagePlayer
        Me.ImagePlayer.SetBounds(0, 0, Me.Width, Me.Height)

        'MoviePlayer
        With Me.MoviePlayer
            ' All three surfaces cover the whole form, so only their z-order and Visible state
            ' decide what is seen.
            .SetBounds(0, 0, Me.Width, Me.Height)
            '「WMP.SuppressKeyboardInput = ...」を使用せずに、key入力を禁止します。
            .Ctlenabled = False
            .enableContextMenu = False
            .stretchToFit = True
            ' With uiMode "none" and Ctlenabled off, the movie shows no controls, and the player's
            ' MouseUpEvent is the only input handled below.
            .uiMode = "none"
            ' Because of autoStart, assigning currentMedia in MoviePlayer_Enabled is enough to
            ' begin playback.
            .settings.autoStart = True 'Shiftキーを押し続けている場合は、Playボタンの一時停止状態となります。
            .settings.enableErrorDialogs = False
            .settings.setMode("loop", False) 'Timer Event で次の Player の準備を行っているため、loop は必要ありません。
        End With

        Try
            ' The two Catch blocks split an empty result, which shows only its own message, from
            ' I/O or parse failures, which get a prefix; either way the form closes before the
            ' cursor is hidden.
            Me.PlayList_Load()
        Catch ex As ContentsNotFoundException
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("プレイリストの読み込みに失敗しました。" & Environment.NewLine _
                            & Environment.NewLine & ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try

        'マウスカーソルの設定
        If Not RegistryIO.Option_MouseCursor And Me.CursorVisible Then
            ' Hidden only when the mouse-cursor option is off. FormClosed and ErrorMessage_Show
            ' make the same test before showing it again.
            Me.CursorVisible = False
        End If

    End Sub

    Private Sub PlayPatternForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Expects the form to have been shown with an owner; that owner stays hidden while the
        ' slideshow runs.
        Me.Owner.Visible = False
        Me.StartUpTimer.Interval = 500 'MilliSecond
        ' One-shot delay: the Tick handler stops this timer before starting the first item, so it
        ' fires only once.
        Me.StartUpTimer.Start()
    End Sub

    Private Sub PlayPatternForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If Not RegistryIO.Option_MouseCursor And Not Me.CursorVisible Then
            Me.CursorVisible = True
        End If

        ' Stopping both timers first keeps a late tick from calling Player_Preparation on the
        ' players released below.
        If Me.StartUpTimer.Enabled Then Me.StartUpTimer.Stop()
        If Me.PlayTimer.Enabled Then Me.PlayTimer.Stop()

        Try
            If Me.ImagePlayer IsNot Nothing Then
                If Me.ImagePlayer.Image IsNot Nothing Then
                    ' The bitmap is disposed separately, because ImagePlayer_Enabled builds a new
                    ' one for each image and the form owns it.
                    Me.ImagePlayer.Image.Dispose()
                    Me.ImagePlayer.Image = Nothing
                End If
                Me.ImagePlayer.Dispose()
                Me.ImagePlayer = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Disposal failure of ImagePlayer." & Environment.NewLine _
                            & Environment.NewLine & ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            If Me.MoviePlayer IsNot Nothing Then
                If Me.MoviePlayer.currentMedia IsNot Nothing Then
                    Me.MoviePlayer.Ctlcontrols.stop()
                    Me.MoviePlayer.currentPlaylist.clear()
                    Me.MoviePlayer.close()
                End If
                Me.MoviePlayer.Dispose()
                Me.MoviePlayer = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Disposal failure of MoviePlayer." & Environment.NewLine _
                            & Environment.NewLine & ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stops first so this runs once; after this, PlayTimer drives every later step.
    ''' </summary>
    Private Sub StartUpTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartUpTimer.Tick
        Me.StartUpTimer.Stop()
        Me.Player_Preparation()
    End Sub

    Private Sub PlayList_Load()
        Try
            ' Reads the whole file as Shift_JIS. Each row is file|seconds|start date|end date, and
            ' rows without exactly four fields are skipped.
            For Each row As String In File.ReadAllLines(Path.Combine(Me.dataDirPath, "playlist.dat"), Encoding.GetEncoding("shift_jis"))
                Dim item As String() = row.Split("|"c)
                If item.Length = 4 Then
                    Dim filePath As String = Path.Combine(Me.dataDirPath, item(0))
                    Dim sec As Integer
                    ' The upper bound keeps the later multiply in range: Integer.MaxValue / 1000
                    ' is 2147483.647, so at most 2147483 seconds pass, which becomes 2147483000 ms
                    ' and still fits an Integer. Zero, negative, non-numeric or missing-file rows
                    ' are dropped.
                    If File.Exists(filePath) AndAlso Integer.TryParse(item(1), sec) AndAlso ((sec > 0) And (sec <= Integer.MaxValue / 1000)) Then
                        sec *= 1000

                        Dim sd, ed As Date
                        ' And (not AndAlso) runs both parses; if either date fails, the Else
                        ' branch keeps the row with no date window at all.
                        If (Date.TryParse(item(2), sd) And Date.TryParse(item(3), ed)) Then
                            ' Both ends are inclusive: a row dated from today until today is shown
                            ' today.
                            If (sd <= Microsoft.VisualBasic.Today) And (ed >= Microsoft.VisualBasic.Today) Then
                                If Player_Select(filePath) <> PlayerType.None Then _
                                    Me.contentsDataList.Add(New ContentsData(filePath, sec))
                            End If
                        Else
                            ' The extension of the bare file column is the same as that of
                            ' filePath, so this test gives the same result as the dated branch.
                            If Player_Select(item(0)) <> PlayerType.None Then _
                                Me.contentsDataList.Add(New ContentsData(filePath, sec))
                        End If
                    End If
                End If
            Next

            ' Every row was filtered out, or the file had no rows.
            If Me.contentsDataList.Count = 0 Then Throw New ContentsNotFoundException

            If RegistryIO.Option_AutoPlayRandomStart And Me.autoPlay Then
                Dim r As New Random
                ' The result lies from -1 to Count - 2. Player_Preparation adds one before use, so
                ' each item from 0 to Count - 1 is equally likely to be shown first.
                Me.playIndex = r.Next(Me.playIndex, Me.contentsDataList.Count - 1)
            End If

        Catch
            ' Rethrows unchanged, so the Load handler sees the original exception type.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Matches only on the lowercased extension; the file's contents are not inspected, so a file
    ''' that will not decode still fails later when it is loaded.
    ''' </summary>
    Private Function Player_Select(ByVal fileName As String) As PlayerType
        Select Case Path.GetExtension(fileName).ToLower()
            Case ".jpg", ".jpeg", ".png", ".gif"
                Return PlayerType.Image
            Case ".wmv", ".mpg", ".mpeg", ".mp4"
                Return PlayerType.Movie
            Case Else
                Return PlayerType.None
        End Select
    End Function

    ''' <summary>
    ''' Also the handler for an item's time running out. PlayList_Load kept only Image or Movie
    ''' entries, so one of the two branches below always runs.
    ''' </summary>
    Private Sub Player_Preparation()
        Try
            'Player-Run
            Me.TopMost = topMostMode
            Me.playIndex += 1
            ' Wraparound: with 3 items, index 2 becomes 3, which is past Count - 1, so playback
            ' returns to item 0.
            If Me.playIndex > Me.contentsDataList.Count - 1 Then Me.playIndex = 0
            Dim player As PlayerType = Player_Select(Me.contentsDataList(Me.playIndex).SourceFile)
            Select Case player
                Case PlayerType.Image
                    ' The incoming player is made visible and brought to the front before the
                    ' outgoing one is hidden and released.
                    ImagePlayer_Enabled(Me.playIndex)
                    MoviePlayer_Disabled()
                Case PlayerType.Movie
                    MoviePlayer_Enabled(Me.playIndex)
                    ImagePlayer_Disabled()
            End Select

            'Timer-Settings
            With Me.PlayTimer
                ' The interval is the item's PlayTime in milliseconds, so a 10-second row gives
                ' 10000.
                .Interval = Me.contentsDataList(Me.playIndex).PlayTime
                .Start()
            End With
        Catch ex As Exception
            ' Any enable or disable failure lands here; ErrorMessage_Show stops PlayTimer, so the
            ' slideshow halts on the message until the form is closed.
            Me.ErrorMessage_Show(ex.Message)
        End Try
    End Sub

    Private Sub PlayTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayTimer.Tick
        Me.PlayTimer.Stop()
        Me.Player_Preparation()
    End Sub

    Private Sub ImagePlayer_Enabled(ByVal pIndex As Integer)
        Try
            With Me.ImagePlayer
                ' The previous bitmap is kept here and disposed only after the new one is
                ' assigned. If Image_Processing throws, the old image stays on screen untouched.
                Dim p As Image = Nothing
                If .Image IsNot Nothing Then p = .Image
                .Image = Me.Image_Processing(.Width, .Height, Me.contentsDataList(pIndex).SourceFile)
                If p IsNot Nothing Then p.Dispose()
                .Visible = True
                .BringToFront()
            End With
        Catch ex As Exception
            ' Wraps the error with the file name and the throwing method; Player_Preparation
            ' catches it and shows the message on the label.
            Throw New Exception("Image の読み込みに失敗しました。" & Environment.NewLine _
                            & Environment.NewLine & "SourceFile: " & Path.GetFileName(Me.contentsDataList(pIndex).SourceFile) _
                            & Environment.NewLine & "ExceptionType: " & ex.GetType.Name _
                            & Environment.NewLine & "RuntimeType: " & ex.TargetSite.ReflectedType.ToString _
                            & Environment.NewLine & "RuntimeMethodInfo: " & ex.TargetSite.ToString)
        End Try
    End Sub

    Private Sub MoviePlayer_Enabled(ByVal pIndex As Integer)
        Try
            With Me.MoviePlayer
                ' Stops and unloads any previous movie before the new media is assigned.
                If .currentMedia IsNot Nothing Then
                    .Ctlcontrols.stop()
                    .currentPlaylist.clear()
                    .close()
                End If
                .currentMedia = .newMedia(Me.contentsDataList(pIndex).SourceFile)
                .Visible = True

                .BringToFront()
            End With
        Catch ex As Exception
            Throw New Exception("Movie の読み込みに失敗しました。" & Environment.NewLine _
                            & Environment.NewLine & "SourceFile: " & Path.GetFileName(Me.contentsDataList(pIndex).SourceFile) _
                            & Environment.NewLine & "ExceptionType: " & ex.GetType.Name _
                            & Environment.NewLine & "RuntimeType: " & ex.TargetSite.ReflectedType.ToString _
                            & Environment.NewLine & "RuntimeMethodInfo: " & ex.TargetSite.ToString)
        End Try
    End Sub

    Private Sub ImagePlayer_Disabled()
        Try
            With Me.ImagePlayer
                .SendToBack()
                .Visible = False
                ' Releases the scaled bitmap so a hidden image holds no memory;
                ' ImagePlayer_Enabled builds a new one the next time.
                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If
            End With
        Catch ex As Exception
            Throw New Exception("ImagePlayer の無効化に失敗しました。" & Environment.NewLine _
                            & Environment.NewLine & "ExceptionType: " & ex.GetType.Name _
                            & Environment.NewLine & "RuntimeType: " & ex.TargetSite.ReflectedType.ToString _
                            & Environment.NewLine & "RuntimeMethodInfo: " & ex.TargetSite.ToString)
        End Try
    End Sub

    Private Sub MoviePlayer_Disabled()
        Try
            With Me.MoviePlayer
                .SendToBack()
                .Visible = False

                If .currentMedia IsNot Nothing Then
                    .Ctlcontrols.stop()
                    .currentPlaylist.clear()
                    .close()
                End If
            End With
        Catch ex As Exception
            Throw New Exception("MoviePlayer の無効化に失敗しました。" & Environment.NewLine _
                            & Environment.NewLine & "ExceptionType: " & ex.GetType.Name _
                            & Environment.NewLine & "RuntimeType: " & ex.TargetSite.ReflectedType.ToString _
                            & Environment.NewLine & "RuntimeMethodInfo: " & ex.TargetSite.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a display-sized bitmap and draws the file into it, scaled by the larger of the two
    ''' width and height ratios so the image fits inside the area. For a 1000x1000 image on
    ''' 1920x1080, the ratios are about 0.52 and 0.93; height wins, giving 1080x1080. In
    ''' FixedAspectRatio mode it is centred at X 420, Y 0. In any other mode it is stretched over
    ''' the full area.
    ''' </summary>
    Private Function Image_Processing(ByVal displayWidth As Integer, ByVal displayHeight As Integer, ByVal imageFilePath As String) As Bitmap
        Dim result As Bitmap = Nothing
        Try
            ' The caller owns this bitmap. ImagePlayer_Enabled disposes the previous one only
            ' after the new one is assigned; on a failure below it is disposed here.
            result = New Bitmap(displayWidth, displayHeight)
            ' The source bitmap is released once it has been drawn, leaving only the scaled copy,
            ' so the file is not held open.
            Using c As Bitmap = New Bitmap(imageFilePath)
                Dim r As New SizeF(CSng(c.Width / displayWidth), CSng(c.Height / displayHeight))
                Dim b As SizeF
                If (r.Width >= r.Height) Then
                    b.Width = displayWidth
                    b.Height = CSng(c.Height / r.Width)
                Else
                    b.Width = CSng(c.Width / r.Height)
                    b.Height = displayHeight
                End If

                Dim p As RectangleF
                If RegistryIO.ImageSettings_SizeMode = "FixedAspectRatio" Then
                    p.X = (displayWidth - b.Width) / 2
                    p.Y = (displayHeight - b.Height) / 2
                    p.Width = b.Width
                    p.Height = b.Height
                Else
                    p.X = 0
                    p.Y = 0
                    p.Width = displayWidth
                    p.Height = displayHeight
                End If

                Using g As Graphics = Graphics.FromImage(result)
                    Select Case RegistryIO.ImageSettings_InterpolationMode
                        Case "Bicubic"
                            g.InterpolationMode = Drawing2D.InterpolationMode.Bicubic
                        Case "NearestNeighbor"
                            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                        Case "HighQualityBilinear"
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                        Case "HighQualityBicubic"
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        Case Else
                            ' Any value not listed, including an empty setting, falls back to
                            ' Bilinear.
                            g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                    End Select
                    g.DrawImage(c, p)
                End Using
            End Using
            Return result
        Catch
            If result IsNot Nothing Then result.Dispose()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stops PlayTimer so the message stays up, and shows the cursor again if Load hid it.
    ''' </summary>
    Private Sub ErrorMessage_Show(ByVal message As String)
        Me.PlayTimer.Stop()

        If Not RegistryIO.Option_MouseCursor And Not Me.CursorVisible Then
            Me.CursorVisible = True
        End If

        With Me.ErrorMessageLabel
            .Text = message
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Reports the last entry in the player's error collection, shown in hex, together with the
    ''' current media's file name. Like other failures, it stops the slideshow.
    ''' </summary>
    Private Sub MoviePlayer_ErrorEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoviePlayer.ErrorEvent
        Me.ErrorMessage_Show("Movie の再生中に Windows Media Player に問題が発生しました。" & Environment.NewLine _
                                & Environment.NewLine & "SourceFile: " & Path.GetFileName(Me.MoviePlayer.currentMedia.sourceURL) _
                                & Environment.NewLine & "ErrorCode: " & Me.MoviePlayer.Error(Me.MoviePlayer.Error.errorCount - 1).errorCode.ToString("X"))
    End Sub

    Private Sub PlayPatternForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = MouseButtons.Left Then Me.Close()
    End Sub

    Private Sub ErrorMessageLabel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ErrorMessageLabel.MouseUp
        If e.Button = MouseButtons.Left Then Me.Close()
    End Sub

    Private Sub ImagePlayer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImagePlayer.MouseUp
        If e.Button = MouseButtons.Left Then Me.Close()
    End Sub

    Private Sub MoviePlayer_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxWMPLib._WMPOCXEvents_MouseUpEvent) Handles MoviePlayer.MouseUpEvent
        ' nButton 1 is the left button in the player's mouse events, matching the left-click tests
        ' of the other handlers.
        If e.nButton = 1 Then Me.Close()
    End Sub

End Class
