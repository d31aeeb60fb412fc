Imports System.Text
Imports Ionic.Zip

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' テストが共通で使う手順
Friend Module Helper

    ''' <summary>
    ''' This is the full registry path of the option key, written in the "HKEY_CURRENT_USER\..."
    ''' form that Registry.GetValue and SetValue accept.
    ''' </summary>
    Friend Const OPTION_KEY As String = "HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver\Option"

    ''' <summary>
    ''' OpenSubKey opens the key read-only and returns Nothing when the key is missing, which is why
    ''' TestBase creates it first.
    ''' </summary>
    Friend Function RunKey() As RegistryKey
        Return Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
    End Function

    ' パターンのデータフォルダ (プログラムの横の data)
    Friend Function DataDir() As String
        ' This is the same folder as MainForm's DATA_DIR_PATH. It is found from MainForm's
        ' assembly location, so the tests look where the application writes.
        Return Path.Combine(Path.GetDirectoryName(GetType(MainForm).Assembly.Location), "data")
    End Function

    ' 一覧の行のパターン
    Friend Function Patterns(f As MainForm) As List(Of PatternData)
        ' Walks the grid rows, so the order follows the current sort rather than patternDataList.
        ' Index i here is therefore row i for ClickCell.
        Dim list As New List(Of PatternData)
        For Each r As DataGridViewRow In f.DataGridView1.Rows
            list.Add(CType(r.Tag, PatternData))
        Next
        Return list
    End Function

    ' パスワード付きのパターンZIPを作る (playlist が Nothing なら playlist.dat を入れない)
    Friend Function MakePatternZip(name As String, playlist As String) As String
        ' A GUID file name keeps the ZIPs made by different tests apart.
        Dim zipPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        ' Names and text are Shift_JIS, so Japanese pattern names come back unchanged after
        ' registration.
        Using z As New ZipFile(Encoding.GetEncoding("shift_jis"))
            z.Password = "ZIP_PASSWORD_PLACEHOLDER"
            z.AddEntry("patternname.dat", Encoding.GetEncoding("shift_jis").GetBytes(name))
            If playlist IsNot Nothing Then z.AddEntry("playlist.dat", Encoding.GetEncoding("shift_jis").GetBytes(playlist))
            ' The playlists used in the tests point at img/a.png, which is this 200x100 red image.
            z.AddEntry("img/a.png", PngBytes(200, 100))
            z.Save(zipPath)
        End Using
        Return zipPath
    End Function

    ' 赤一色の PNG
    Friend Function PngBytes(width As Integer, height As Integer) As Byte()
        Using b As New Bitmap(width, height), g As Graphics = Graphics.FromImage(b), ms As New MemoryStream
            g.Clear(Color.Red)
            b.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ' DataGridView のセルのクリックをプログラムと同じイベントで起こす
    Friend Sub ClickCell(grid As DataGridView, column As String, row As Integer)
        ' OnCellContentClick is protected, so reflection calls it. This raises CellContentClick
        ' the same way a user click does and reaches MainForm's handler.
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns(column).Index, row)})
    End Sub

    Friend Function IsMessageBox(f As Form) As Boolean
        ' Recognizes Mono's message box window by its type name alone, without a reference to its
        ' type.
        Return f.GetType().Name = "MessageBoxForm"
    End Function

End Module

' Windows には必ずある Run キーを、どのテストの前にも Mono のレジストリに作っておく
Public MustInherit Class TestBase
    ''' <summary>
    ''' The test framework builds a new instance for each test, so this runs before every test.
    ''' </summary>
    Protected Sub New()
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").Close()
    End Sub
End Class

' モーダル表示中に開いたフォームを調べ、done が True を返したフォームを閉じる
Friend Class FormCloser
    Implements IDisposable

    Friend ReadOnly Closed As New List(Of Form)
    ''' <summary>
    ''' A Windows Forms Timer ticks on the UI thread, so it still fires while the message loop of a
    ''' modal ShowDialog pumps.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}

    Friend Sub New(done As Func(Of Form, Boolean))
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        AddHandler timer.Tick, Sub()
                                   ' At most one form is closed per tick (Exit For), because
                                   ' closing a form changes OpenForms during the loop.
                                   For Each f As Form In Application.OpenForms
                                       If done(f) Then
                                           Closed.Add(f)
                                           f.Close()
                                           Exit For
                                       End If
                                   Next
                                   ' 待ちきれなければ一番上のフォームを閉じて、テストを止めずに失敗させる
                                   If sw.ElapsedMilliseconds > 20000 AndAlso Application.OpenForms.Count > 0 Then
                                       Application.OpenForms(Application.OpenForms.Count - 1).Close()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops further ticks, so one test's closer cannot close forms of a
        ' later test.
        timer.Dispose()
    End Sub

End Class
