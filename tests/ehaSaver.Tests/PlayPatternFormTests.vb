Imports System.Reflection
Imports System.Text

Public Class PlayPatternFormTests
    Inherits TestBase

    ' 平文のパターンフォルダ (png は赤い画像、それ以外は中身のないファイル)
    Private Shared Function MakePatternDir(playlist As String, ParamArray files As String()) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "playlist.dat"), playlist, Encoding.GetEncoding("shift_jis"))
        For Each f As String In files
            File.WriteAllBytes(Path.Combine(dir, f), If(f.EndsWith(".png"), PngBytes(200, 100), New Byte() {0}))
        Next
        Return dir
    End Function

    ' 表示が始まったら閉じる
    Private Shared Function Play(dir As String, until As Func(Of PlayPatternForm, Boolean)) As PlayPatternForm
        ' ShowDialog blocks until the FormCloser closes the player, which happens once until
        ' returns True. Play then returns the closed form so its fields can be checked.
        Using owner As New Form, closer As New FormCloser(Function(f) TypeOf f Is PlayPatternForm AndAlso until(CType(f, PlayPatternForm)))
            Dim player As New PlayPatternForm With {.dataDirPath = dir}
            player.ShowDialog(owner)
            Return player
        End Using
    End Function

    Private Shared Function ContentsCount(player As PlayPatternForm) As Integer
        ' Reads the private contentsDataList by reflection to count the playlist rows the player
        ' accepted.
        Return CType(GetType(PlayPatternForm).GetField("contentsDataList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(player), ICollection).Count
    End Function

    <Fact>
    Public Sub ShowButtonPlaysTheEncryptedPatternAndRemovesItsTemporaryFolder()
        RegistryIO.ehaSaver_EncryptionMode = True
        Dim name As String = "表示" & Guid.NewGuid().ToString("N")
        Dim center As Color, mainHidden As Boolean
        Using f As New MainForm
            f.Show()
            f.Pattern_Register({MakePatternZip(name, "img/a.png|5||")})
            Dim i As Integer = Patterns(f).FindIndex(Function(x) x.PatternName = name)
            ' The closer waits until an image is loaded, then samples the centre pixel and notes
            ' whether MainForm was hidden while the player was open.
            Using closer As New FormCloser(Function(x)
                                               Dim p As PlayPatternForm = TryCast(x, PlayPatternForm)
                                               If p Is Nothing OrElse p.ImagePlayer.Image Is Nothing Then Return False
                                               center = CType(p.ImagePlayer.Image, Bitmap).GetPixel(p.ImagePlayer.Width \ 2, p.ImagePlayer.Height \ 2)
                                               mainHidden = Not f.Visible
                                               Return True
                                           End Function)
                ClickCell(f.DataGridView1, "Show", i)
                Dim player As PlayPatternForm = CType(closer.Closed.Single(), PlayPatternForm)
                Assert.False(player.autoPlay)
                ' In encryption mode dataDirPath is the temp decryption folder, which
                ' Pattern_Play's Finally must have deleted.
                Assert.False(Directory.Exists(player.dataDirPath))
            End Using
            ' A red centre pixel shows that decryption rebuilt the original PNG.
            Assert.Equal(Color.Red.ToArgb(), center.ToArgb())
            Assert.True(mainHidden)
            Assert.True(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PlaylistKeepsOnlyRowsItCanShow()
        ' Each row is file|seconds|from|to. Only the first two rows may be kept: one with no
        ' dates, and one whose range covers today. The later rows cover an expired range, missing
        ' or extra fields, a missing file, a zero time, 2147484 seconds (2147484000 ms, above
        ' Integer.MaxValue), a non-number and a .txt file.
        Dim rows As String() = {
            "a.png|1||",
            "a.png|1|2000/01/01|2099/12/31",
            "a.png|1|2000/01/01|2000/12/31",
            "a.png|1",
            "a.png|1|||",
            "missing.png|1||",
            "a.png|0||",
            "a.png|2147484||",
            "a.png|x||",
            "a.txt|1||"}
        Dim player As PlayPatternForm = Play(MakePatternDir(String.Join(vbCrLf, rows), "a.png", "a.txt"), Function(p) p.ImagePlayer.Visible)
        Assert.Equal(2, ContentsCount(player))

        ' 表示できる行が無ければメッセージを出して閉じる
        Using closer As New FormCloser(AddressOf IsMessageBox)
            ' String.Join(vbCrLf, rows, 2, 8) uses only rows 2 through 9. Because until never
            ' returns True, the player must close by itself.
            player = Play(MakePatternDir(String.Join(vbCrLf, rows, 2, 8), "a.png", "a.txt"), Function(p) False)
            Assert.Single(closer.Closed)
        End Using
        Assert.Equal(0, ContentsCount(player))
    End Sub

    <Theory>
    <InlineData("FixedAspectRatio", 0)>
    <InlineData("Stretch", 255)>
    Public Sub ImageIsPlacedAsSizeModeSays(sizeMode As String, alphaAtTop As Integer)
        ' The test expects a transparent pixel an eighth of the way down under FixedAspectRatio
        ' and an opaque one under Stretch, which fills the whole area with the 200x100 image.
        RegistryIO.ImageSettings_SizeMode = sizeMode
        Dim top As Color
        Play(MakePatternDir("a.png|1||", "a.png"), Function(p)
                                                       If p.ImagePlayer.Image Is Nothing Then Return False
                                                       top = CType(p.ImagePlayer.Image, Bitmap).GetPixel(p.ImagePlayer.Width \ 2, p.ImagePlayer.Height \ 8)
                                                       Return True
                                                   End Function)
        Assert.Equal(alphaAtTop, CInt(top.A))
    End Sub

    <Fact>
    Public Sub MovieRowReachesThePlayer()
        Dim dir As String = MakePatternDir("m.wmv|1||", "m.wmv")
        Dim url As String = Nothing
        Play(dir, Function(p)
                      ' Waits until media has been set and the movie player is visible before
                      ' reading the URL.
                      If p.MoviePlayer.currentMedia Is Nothing OrElse Not p.MoviePlayer.Visible Then Return False
                      url = p.MoviePlayer.currentMedia.sourceURL
                      Return True
                  End Function)
        ' The player must receive the full path of the movie inside the pattern folder.
        Assert.Equal(Path.Combine(dir, "m.wmv"), url)
    End Sub

    <Fact>
    Public Sub AutoPlayTimerPlaysThePatternMarkedAutoPlay()
        RegistryIO.ehaSaver_EncryptionMode = False
        ' Deleting the saved list means only the two new patterns are loaded, so no earlier
        ' AutoPlay pattern can be found first.
        File.Delete(Path.Combine(DataDir(), "PatternList.dat"))
        Using f As New MainForm, closer As New FormCloser(Function(x) TypeOf x Is PlayPatternForm)
            f.Show()
            f.Pattern_Register({MakePatternZip("自動表示なし", "img/a.png|1||"), MakePatternZip("自動表示", "img/a.png|1||")})
            ' Marks only the second pattern, so Find must skip the first, unmarked one.
            ClickCell(f.DataGridView1, "AutoPlay", 1)
            Assert.True(Patterns(f)(1).AutoPlay)

            f.AutoPlayTimer.Interval = 100
            Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            ' DoEvents pumps messages so the timer's Tick and the FormCloser can run. The loop
            ' stops after 20 seconds at most.
            Do While closer.Closed.Count = 0 AndAlso sw.ElapsedMilliseconds < 20000
                Application.DoEvents()
            Loop
            Dim player As PlayPatternForm = CType(closer.Closed.Single(), PlayPatternForm)
            Assert.True(player.autoPlay)
            Assert.Equal(Patterns(f)(1).PatternPath, player.dataDirPath)
            Assert.Equal(RegistryIO.Option_AutoPlayWaitTime * 60000, f.AutoPlayTimer.Interval)
        End Using
    End Sub

End Class
