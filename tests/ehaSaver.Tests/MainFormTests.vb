''' <summary>
''' Drives MainForm through Pattern_Register, ClickCell and Close, then opens a new MainForm to
''' check what was kept in PatternList.dat and RegistryIO. Registration is tested in both encryption
''' modes by reading the stored img/a.png, whose bytes 1 to 3 spell PNG only when it is stored
''' unencrypted. A ZIP without a playlist must raise exactly one message box and leave rows and data
''' folders unchanged. Delete must remove the row, the list entry and the folder. Stored window,
''' column and sort settings must show on load, where a zero Delete width keeps the designer width
''' of 60, and closing writes the changed values back.
''' </summary>
Public Class MainFormTests
    Inherits TestBase

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub RegisteredPatternIsListedSavedAndReadBack(encrypt As Boolean)
        RegistryIO.ehaSaver_EncryptionMode = encrypt
        Dim name As String = "パターン" & Guid.NewGuid().ToString("N")
        Dim p As PatternData
        Using f As New MainForm
            f.Show()
            f.Pattern_Register({MakePatternZip(name, "img/a.png|1||")})
            p = Patterns(f).Find(Function(x) x.PatternName = name)
            Assert.Equal(DataDir(), Path.GetDirectoryName(p.PatternPath))
        End Using

        ' 保存された一覧を次のメインウィンドウが読み込む
        Using f As New MainForm
            f.Show()
            Dim row As DataGridViewRow = f.DataGridView1.Rows(Patterns(f).FindIndex(Function(x) x.PatternID = p.PatternID))
            Assert.Equal(name, row.Cells("Name").Value)
            Assert.Equal(p.RegistrationDate, row.Cells("RegistrationDate").Value)
        End Using

        ' 暗号化モードではファイルが暗号化されて、そうでなければそのまま置かれる
        Dim stored As Byte() = File.ReadAllBytes(Path.Combine(p.PatternPath, "img", "a.png"))
        Assert.Equal(Not encrypt, stored(1) = AscW("P"c) AndAlso stored(2) = AscW("N"c) AndAlso stored(3) = AscW("G"c))
    End Sub

    <Fact>
    Public Sub ZipWithoutPlaylistAddsNothingAndLeavesNoFolder()
        Directory.CreateDirectory(DataDir())
        Dim folders As Integer = Directory.GetDirectories(DataDir()).Length
        Using f As New MainForm, closer As New FormCloser(AddressOf IsMessageBox)
            f.Show()
            Dim rows As Integer = f.DataGridView1.Rows.Count
            f.Pattern_Register({MakePatternZip("プレイリスト無し", Nothing)})
            Assert.Single(closer.Closed)
            Assert.Equal(rows, f.DataGridView1.Rows.Count)
        End Using
        Assert.Equal(folders, Directory.GetDirectories(DataDir()).Length)
    End Sub

    <Fact>
    Public Sub DeleteRemovesThePatternAndItsFolder()
        Dim name As String = "削除" & Guid.NewGuid().ToString("N")
        Using f As New MainForm
            f.Show()
            f.Pattern_Register({MakePatternZip(name, "img/a.png|1||")})
            Dim i As Integer = Patterns(f).FindIndex(Function(x) x.PatternName = name)
            Dim p As PatternData = Patterns(f)(i)
            ClickCell(f.DataGridView1, "Delete", i)
            Assert.DoesNotContain(p, Patterns(f))
            Assert.False(Directory.Exists(p.PatternPath))
        End Using
        Using f As New MainForm
            f.Show()
            Assert.DoesNotContain(Patterns(f), Function(x) x.PatternName = name)
        End Using
    End Sub

    <Fact>
    Public Sub WindowSettingsAreRestoredAndSaved()
        RegistryIO.WindowBounds_X = 30
        RegistryIO.WindowBounds_Y = 40
        RegistryIO.WindowBounds_Width = 500
        RegistryIO.WindowBounds_Height = 300
        RegistryIO.ColumnsWidth_Name = 123
        RegistryIO.ColumnsWidth_Delete = 0
        RegistryIO.SortSettings_Column = "Name"
        RegistryIO.SortSettings_Order = "Descending"
        RegistryIO.Option_StartUpMinimized = False

        Dim f As New MainForm
        f.Show()
        Assert.Equal(New Rectangle(30, 40, 500, 300), f.Bounds)
        Assert.Equal(123, f.NameColumn.Width)
        Assert.Equal(60, f.DeleteColumn.Width)
        Assert.Same(f.NameColumn, f.DataGridView1.SortedColumn)
        Assert.Equal(SortOrder.Descending, f.DataGridView1.SortOrder)

        f.SetBounds(50, 60, 520, 320)
        f.DeleteColumn.Width = 77
        f.DataGridView1.Sort(f.RegistrationDateColumn, ComponentModel.ListSortDirection.Ascending)
        f.Close()
        Assert.Equal(50, RegistryIO.WindowBounds_X)
        Assert.Equal(320, RegistryIO.WindowBounds_Height)
        Assert.Equal(77, RegistryIO.ColumnsWidth_Delete)
        Assert.Equal("RegistrationDate", RegistryIO.SortSettings_Column)
        Assert.Equal("Ascending", RegistryIO.SortSettings_Order)

    End Sub

End Class
