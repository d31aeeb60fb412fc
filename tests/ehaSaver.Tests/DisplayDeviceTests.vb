''' <summary>
''' Checks DisplayDevice against Screen. The trimmed name must equal DeviceName, and the primary and
''' second names must be that name with a \\.\ prefix. With one screen the second name must fall
''' back to the primary one. The primary's device string must contain its WIDTHxHEIGHT, and an
''' unknown name must give an empty string.
''' </summary>
Public Class DisplayDeviceTests
    Inherits TestBase

    <Fact>
    Public Sub DeviceNamesAndStringsComeFromTheDisplayDevices()
        ' Mono の画面名には "\\" が無いのでそのまま
        Assert.Equal(Screen.PrimaryScreen.DeviceName, DisplayDevice.GetTrimmedDeviceName(Screen.PrimaryScreen))

        Dim primary As String = DisplayDevice.GetPrimaryDeviceName()
        Assert.Equal("\\.\" & Screen.PrimaryScreen.DeviceName, primary)
        If Screen.AllScreens.Length > 1 Then
            Assert.Equal("\\.\" & Screen.AllScreens(1).DeviceName, DisplayDevice.GetSecondlyDeviceName())
        Else
            Assert.Equal(primary, DisplayDevice.GetSecondlyDeviceName())
        End If

        Dim b As Rectangle = Screen.PrimaryScreen.Bounds
        Assert.Contains(b.Width & "x" & b.Height, DisplayDevice.GetDeviceString(DisplayDevice.GetTrimmedDeviceName(Screen.PrimaryScreen)))
        Assert.Equal("", DisplayDevice.GetDeviceString("NoSuchDisplay"))
    End Sub

End Class
