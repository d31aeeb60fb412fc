''' <summary>
''' Tests RegistryIO properties against the real current-user registry, checking that a read repairs
''' missing or wrongly typed values by writing the default back, that the wait time is clamped only
''' when read, and that the auto-start flag keeps the Run entry in step. Each test seeds or deletes
''' raw values through Registry, then reads through the property and asserts both the result and the
''' stored value.
''' </summary>
Public Class RegistryIOTests
    Inherits TestBase

    Private Const ROOT As String = "HKEY_CURRENT_USER\Software\calvotor,inc.\e-haSaver"

    <Fact>
    Public Sub MissingOrWronglyTypedValueWritesItsDefaultBack()
        ' CreateSubKey makes sure the key exists, and passing False lets DeleteValue succeed when
        ' the value is already absent.
        Registry.CurrentUser.CreateSubKey("Software\calvotor,inc.\e-haSaver").DeleteValue("TopMostMode", False)
        Assert.True(RegistryIO.ehaSaver_TopMostMode)
        Assert.Equal(1, Registry.GetValue(ROOT, "TopMostMode", Nothing))

        ' A string "1" is the wrong kind for this flag, so the read gives False and stores DWord
        ' 0.
        Registry.SetValue(OPTION_KEY, "MouseCursor", "1", RegistryValueKind.String)
        Assert.False(RegistryIO.Option_MouseCursor)
        Assert.Equal(0, Registry.GetValue(OPTION_KEY, "MouseCursor", Nothing))

        ' A DWord where a column name is expected falls back to "RegistrationDate", and that
        ' string is written back.
        Registry.SetValue(ROOT & "\SortSettings", "Column", 5, RegistryValueKind.DWord)
        Assert.Equal("RegistrationDate", RegistryIO.SortSettings_Column)
        Assert.Equal("RegistrationDate", Registry.GetValue(ROOT & "\SortSettings", "Column", Nothing))

        ' 1 以外の数値は False
        Registry.SetValue(ROOT, "EncryptionMode", 2, RegistryValueKind.DWord)
        Assert.False(RegistryIO.ehaSaver_EncryptionMode)
        RegistryIO.ehaSaver_EncryptionMode = True
        Assert.Equal(1, Registry.GetValue(ROOT, "EncryptionMode", Nothing))
    End Sub

    <Fact>
    Public Sub AutoPlayWaitTimeIsClampedOnReadOnly()
        RegistryIO.Option_AutoPlayWaitTime = 0
        Assert.Equal(1, RegistryIO.Option_AutoPlayWaitTime)
        ' The stored 90 stays unchanged while the read gives 60; together with 0 reading as 1,
        ' this shows a range of 1 to 60 applied on read.
        RegistryIO.Option_AutoPlayWaitTime = 90
        Assert.Equal(60, RegistryIO.Option_AutoPlayWaitTime)
        Assert.Equal(90, Registry.GetValue(OPTION_KEY, "AutoPlayWaitTime", Nothing))
        RegistryIO.Option_AutoPlayWaitTime = 30
        Assert.Equal(30, RegistryIO.Option_AutoPlayWaitTime)
    End Sub

    <Fact>
    Public Sub ColumnWidthOfOneOrLessReadsAsZero()
        RegistryIO.ColumnsWidth_Name = 1
        Assert.Equal(0, RegistryIO.ColumnsWidth_Name)
        ' Reading a width of 1 also rewrites the stored value as 0.
        Assert.Equal(0, Registry.GetValue(ROOT & "\ColumnsWidth", "Name", Nothing))
        RegistryIO.ColumnsWidth_Name = 2
        Assert.Equal(2, RegistryIO.ColumnsWidth_Name)
        ' 列の最小幅より狭い幅をメインウィンドウに残さない
        RegistryIO.ColumnsWidth_Name = 0
    End Sub

    <Fact>
    Public Sub AutoStartUpWritesAndRemovesTheRunEntry()
        RegistryIO.Option_AutoStartUp = True
        Assert.True(RegistryIO.Option_AutoStartUp)
        Dim entry As String = CStr(RunKey().GetValue("e-haSaver"))
        ' The Run entry holds the executable path wrapped in double quotes.
        Assert.StartsWith("""", entry)
        Assert.EndsWith(".exe""", entry)

        RegistryIO.Option_AutoStartUp = False
        Assert.Null(RunKey().GetValue("e-haSaver"))

        ' 読むたびに Run の登録をフラグに合わせる。フラグが無ければ Off
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "e-haSaver", "x")
        ' With the flag gone and a stale "x" entry left in Run, the read should give False, remove
        ' the entry and store 0.
        Registry.CurrentUser.OpenSubKey("Software\calvotor,inc.\e-haSaver\Option", True).DeleteValue("AutoStartUp")
        Assert.False(RegistryIO.Option_AutoStartUp)
        Assert.Null(RunKey().GetValue("e-haSaver"))
        Assert.Equal(0, Registry.GetValue(OPTION_KEY, "AutoStartUp", Nothing))
    End Sub

End Class
